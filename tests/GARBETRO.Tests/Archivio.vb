Imports System.Reflection
Imports System.Windows.Forms

' I test condividono IniGarbetro.xml e gli archivi nella cartella del programma: uno alla volta.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Archivi dei test, fatti dagli script che il programma spedisce (src/Template, src/DB), nella
''' cartella del programma come li trova Generic; e risposte automatiche ai MessageBox.
''' </summary>
Public Module Archivio

    Public ReadOnly Cartella As String = GARBETRO.Generic.GetApplicationPath().TrimEnd("\"c)

    ' Cartella src del progetto, accanto a quella dei test.
    Public Function CartellaSorgenti(<System.Runtime.CompilerServices.CallerFilePath> Optional ByVal questoFile As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(questoFile), "..", "..", "src"))
    End Function

    Public Sub CreaDb(ByVal script As String, ByVal destinazione As String)
        If File.Exists(destinazione) Then File.Delete(destinazione)
        Dim p As Process = Process.Start(New ProcessStartInfo("sqlite3", """" & destinazione & """ "".read '" & script & "'""") With {.UseShellExecute = False})
        p.WaitForExit()
    End Sub

    ''' <summary>Ini valido, template, registro vuoto e cartella DB nuova. Ritorna il nome del registro.</summary>
    Public Function Prepara() As String
        Dim src As String = CartellaSorgenti()
        Dim scriptRegistro As String = Directory.GetFiles(Path.Combine(src, "DB"), "*.sql")(0)
        Dim registro As String = Path.GetFileNameWithoutExtension(scriptRegistro) & ".mdb"
        Dim cartellaDb As String = Path.Combine(Cartella, "DB")
        If Directory.Exists(cartellaDb) Then Directory.Delete(cartellaDb, True)
        Directory.CreateDirectory(cartellaDb)
        Directory.CreateDirectory(Path.Combine(Cartella, "Template"))
        CreaDb(Path.Combine(src, "Template", "dbGarbetroBase.sql"), Path.Combine(Cartella, "Template", "dbGarbetroBase.mdb"))
        CreaDb(scriptRegistro, Path.Combine(cartellaDb, registro))
        File.WriteAllText(Path.Combine(Cartella, "IniGarbetro.xml"), _
            "<GARBETRO><LocazioneDB>" & cartellaDb & "\</LocazioneDB><NomeDbRegistro>" & registro & "</NomeDbRegistro>" & _
            "<PercorsoExport>" & Cartella & "</PercorsoExport><PercorsoImport>" & Cartella & "</PercorsoImport>" & _
            "<PercorsoStampePDF>" & Cartella & "</PercorsoStampePDF></GARBETRO>")
        Return registro
    End Function

    ''' <summary>Copia del template come archivio dell'azienda sCod, con il periodo 03/2024 aperto e la riga in AZIENDE.</summary>
    Public Sub Azienda(ByVal sCod As String)
        File.Copy(GARBETRO.Generic.GetApplicationPath() & "Template\dbGarbetroBase.mdb", GARBETRO.Generic.GetLocazioneDB() & "dbGarbetro" & sCod & "C.mdb", True)
        GARBETRO.Main.rifCodAzienda = sCod
        GARBETRO.Main.rifTipoRAI = "C"
        GARBETRO.Main.rifUltimoMese = "3"
        GARBETRO.Main.rifUltimoAnno = "2024"
        Esegui("INSERT INTO STORICO_AZ (Anno_Rif, Mese_Rif) VALUES (2024, 3)")
        GARBETRO.ManageDB.Query_Execute("INSERT INTO AZIENDE (CodAzienda, RagioneSociale, UltimoMese, UltimoAnno, tipoRAI) VALUES ('" & sCod & "', 'Prova', '03', '2024', 'C')", "")
        GARBETRO.Main.rifIDPeriodo = Leggi("SELECT MAX(ID_Periodo) AS Id FROM STORICO_AZ").Rows(0)("Id")
    End Sub

    Public Sub Esegui(ByVal sSql As String)
        GARBETRO.ManageDB.Query_Execute(sSql, GARBETRO.Main.rifCodAzienda)
    End Sub

    Public Function Leggi(ByVal sSql As String, Optional ByVal sCod As String = Nothing) As DataTable
        Dim dt As New DataTable
        GARBETRO.ManageDB.Query_Select(sSql, If(sCod, GARBETRO.Main.rifCodAzienda), dt)
        Return dt
    End Function

    Public Function Conta(ByVal sSql As String) As Integer
        Return Leggi(sSql).Rows.Count
    End Function

    Public Sub Invoca(ByVal frm As Object, ByVal sMetodo As String)
        frm.GetType().GetMethod(sMetodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
    End Sub

    ''' <summary>Esegue il gestore di un evento privato di un form (es. "cmdSalva_Click").</summary>
    Public Sub Clicca(ByVal frm As Object, ByVal gestore As String)
        frm.GetType().GetMethod(gestore, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance) _
            .Invoke(frm, New Object() {Nothing, EventArgs.Empty})
    End Sub

End Module

''' <summary>
''' Risponde da solo ai MessageBox mostrati mentre è attivo (Sì, altrimenti OK) e ne tiene i testi;
''' chiude le finestre di scelta file con RispostaFile (Annulla, se non detto altro).
''' </summary>
Public Class Messaggi
    Implements IDisposable

    Public ReadOnly Testi As New List(Of String)
    Public Risposta As DialogResult = DialogResult.Yes
    Public RispostaFile As DialogResult = DialogResult.Cancel
    Private WithEvents timer As New Timer With {.Interval = 50}

    Public Sub New()
        timer.Start()
    End Sub

    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Finestre di scelta file o cartella: il nome impostato prima resta, scelto (OK) o no.
            If f.GetType().Name = "DialogForm" AndAlso f.Modal Then
                If RispostaFile = DialogResult.OK Then f.AcceptButton.PerformClick() Else f.DialogResult = RispostaFile
            End If
            If f.GetType().Name <> "MessageBoxForm" OrElse f.DialogResult <> DialogResult.None Then Continue For
            Testi.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
            Dim pulsanti As MessageBoxButtons = f.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
            f.DialogResult = If(pulsanti = MessageBoxButtons.YesNo OrElse pulsanti = MessageBoxButtons.YesNoCancel, Risposta, DialogResult.OK)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
    End Sub

End Class
