' Lets the user choose the registry Access database and stores its folder and file name in
' IniGarbetro.xml under the application path, which the load handler reads back through
' GetLocazioneDB and GetNomeDBregistro. The settings file is rebuilt with empty nodes when it is
' missing or judged corrupt, and is otherwise loaded. It is then updated and saved before
' Generic.IsInvalidDbRegistro checks the choice. Both buttons leave for frmElencoAziende only when
' the stored database passes that check.
Imports System.Xml
Imports System.IO

Public Class frmSelezionaDB

    Private Sub cmdSelezionaRegistro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelezionaRegistro.Click
        Try

            Dim xmlDoc As XmlDocument
            Dim CorruptedXml As Boolean

            objOpenFile.Filter = "Access file (*.mdb)|*.mdb"
            objOpenFile.ShowDialog()
            ' An empty FileName means no file was chosen, so the settings file is not touched.
            If objOpenFile.FileName = "" Then
                Exit Sub
            End If
            Me.txtDbRegistro.Text = objOpenFile.FileName
            'gestisco IniFile


            xmlDoc = New XmlDocument
            ' An exception from IsInvalidFileIni counts as corruption. Either way, the Finally
            ' branch leaves xmlDoc holding a new skeleton that is also written to disk, or the
            ' file's current content.
            If File.Exists(Generic.GetApplicationPath() & "IniGarbetro.xml") Then
                'File c'è
                Try
                    'devo controllare se il file è corrotto
                    CorruptedXml = Generic.IsInvalidFileIni()
                Catch ex As Exception
                    'Ecceione durante la deserializzazione del file
                    'file corrotto
                    CorruptedXml = True
                Finally
                    If CorruptedXml Then
                        File.Delete(Generic.GetApplicationPath() & "IniGarbetro.xml")
                        xmlDoc.InnerXml = "<GARBETRO><LocazioneDB /><NomeDbRegistro /><PercorsoExport /><PercorsoImport /><PercorsoStampePDF /></GARBETRO>"
                        xmlDoc.Save(Generic.GetApplicationPath() & "IniGarbetro.xml")
                    Else
                        xmlDoc.Load(Generic.GetApplicationPath() & "IniGarbetro.xml")
                    End If
                End Try
            Else
                'il file non c'è
                xmlDoc.InnerXml = "<GARBETRO><LocazioneDB /><NomeDbRegistro /><PercorsoExport /><PercorsoImport /><PercorsoStampePDF /></GARBETRO>"
                xmlDoc.Save(Generic.GetApplicationPath() & "IniGarbetro.xml")
            End If
            ' Splits the chosen path at its last separator. C:\Dati\Reg.mdb gives LocazioneDB
            ' C:\Dati\ with a trailing backslash and NomeDbRegistro Reg.mdb, so joining the two on
            ' load rebuilds the full path.
            xmlDoc.SelectSingleNode("GARBETRO/LocazioneDB").InnerText = objOpenFile.FileName.Substring(0, objOpenFile.FileName.LastIndexOfAny({"\"c, IO.Path.DirectorySeparatorChar})) & "\"
            xmlDoc.SelectSingleNode("GARBETRO/NomeDbRegistro").InnerText = objOpenFile.FileName.Substring(objOpenFile.FileName.LastIndexOfAny({"\"c, IO.Path.DirectorySeparatorChar}) + 1)
            ' The export and PDF folders get defaults under the application path only when they
            ' are empty, so values already in the file are kept.
            If xmlDoc.SelectSingleNode("GARBETRO/PercorsoExport").InnerText = "" Then
                xmlDoc.SelectSingleNode("GARBETRO/PercorsoExport").InnerText = Generic.GetApplicationPath() & "Export"
            End If
            If xmlDoc.SelectSingleNode("GARBETRO/PercorsoStampePDF").InnerText = "" Then
                xmlDoc.SelectSingleNode("GARBETRO/PercorsoStampePDF").InnerText = Generic.GetApplicationPath() & "Stampe"
            End If
            ' Saved before the check, which reads the file; a rejected choice is then undone and
            ' the earlier file written back.
            Dim sIniPrecedente As String = File.ReadAllText(Generic.GetApplicationPath() & "IniGarbetro.xml")
            xmlDoc.Save(Generic.GetApplicationPath() & "IniGarbetro.xml")

            ' On rejection the form stays open so that another file can be chosen.
            If Generic.IsInvalidDbRegistro() Then
                File.WriteAllText(Generic.GetApplicationPath() & "IniGarbetro.xml", sIniPrecedente)
                MessageBox.Show("DB di registro selezionato non valido.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Me.Close()
                frmElencoAziende.Show()
            End If

        Catch ex As Exception
            Call RegistraErrore(rifCodAzienda, Me.Name, "cmdSelezionaRegistro_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmSelezionaDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MdiParent = frmMDI
        Try
            ' If reading the stored location throws, the box is left empty so that Load can still
            ' finish.
            Me.txtDbRegistro.Text = GetLocazioneDB() & GetNomeDBregistro()
        Catch ex As Exception
            Me.txtDbRegistro.Text = ""
        End Try
    End Sub

    Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        ' Cancelling leaves the settings as they are and lets the user leave only if the database
        ' already stored is valid. The form therefore cannot be dismissed without a usable
        ' registry.
        If Generic.IsInvalidDbRegistro() Then
            MessageBox.Show("DB di registro selezionato non valido.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Me.Close()
            frmElencoAziende.Show()
        End If
    End Sub
End Class
