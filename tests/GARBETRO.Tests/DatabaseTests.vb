' Archivi (stand-in Jet su SQLite e script spediti): controlli di avvio, nuova azienda, calcolo dei
' contributi, mese successivo, aggiornamento tabelle, navigazione infermieri, CopyData, RepairMDB;
' sempre attraverso il codice del programma, su archivi fatti dagli script di src/Template e src/DB.
Imports GARBETRO

Public Class DatabaseTests

    <Fact>
    Public Sub Avvio_IniERegistro()
        Using m As New Messaggi
            Dim sRegistro As String = Archivio.Prepara()
            Dim sIni As String = Path.Combine(Archivio.Cartella, "IniGarbetro.xml")
            Main.rifIDPeriodo = 0
            Assert.False(Generic.IsInvalidFileIni())
            ' una versione diversa nel registro viene riportata a quella del programma
            ManageDB.Query_Execute("UPDATE VERSIONE SET Major = 1", "")
            Assert.False(Generic.IsInvalidDbRegistro())
            Assert.Equal(2, CInt(Leggi("SELECT * FROM VERSIONE", "").Rows(0)("Major")))

            ' un archivio d'azienda al posto del registro non è valido
            File.Copy(Generic.GetApplicationPath() & "Template\dbGarbetroBase.mdb", Generic.GetLocazioneDB() & "altro.mdb")
            File.WriteAllText(sIni, File.ReadAllText(sIni).Replace(sRegistro, "altro.mdb"))
            Assert.True(Generic.IsInvalidDbRegistro())
            ' un registro che manca non è valido, e non viene creato
            File.WriteAllText(sIni, File.ReadAllText(sIni).Replace("altro.mdb", "manca.mdb"))
            Assert.True(Generic.IsInvalidDbRegistro())
            Assert.Contains("Archivio già in uso. Ritentare l'operazione", m.Testi)
            Assert.False(File.Exists(Generic.GetLocazioneDB() & "manca.mdb"))
            File.Delete(sIni)
            Assert.True(Generic.IsInvalidFileIni())
        End Using
    End Sub

    <Fact>
    Public Sub NuovaAzienda_CopiaDelTemplate()
        Using m As New Messaggi
            Archivio.Prepara()
            ' Nuova: periodo 03/2024, codice, partita IVA, nome e indirizzo, poi Salva
            Dim nuova = Sub(sCod As String, sNome As String)
                            Main.rifTipoRAI = ""
                            m.Testi.Clear()
                            Dim frm As New frmDatiAzienda
                            frm.ShowForm()
                            frm.txtMese.Text = "3"
                            frm.txtAnno.Text = "2024"
                            frm.txtPosENPAPI_1.Text = sCod
                            frm.txtPartitaIVA.Text = "12345678903"
                            frm.txtRagSoc1.Text = sNome
                            frm.txtIndirizzo.Text = "Via Roma 1"
                            Archivio.Clicca(frm, "cmdSalva_Click")
                            frm.Close()
                        End Sub
            nuova("0001", "Studio Rossi")
            Assert.Equal({"Operazione effettuata correttamente"}, m.Testi)

            Dim az As DataRow = Leggi("SELECT * FROM AZIENDA", "0001").Rows(0)
            Assert.Equal("0001", az("Cod_Azienda"))
            Assert.Equal("Studio Rossi", az("Ragione_Sociale1"))
            Assert.Equal("02.00.05", az("Versione"))
            Dim per As DataRow = Leggi("SELECT * FROM STORICO_AZ", "0001").Rows(0)
            Assert.Equal(Main.rifIDPeriodo, CLng(per("ID_Periodo")))
            Assert.Equal(3, CInt(per("Mese_Rif")))
            Dim reg As DataRow = Leggi("SELECT * FROM AZIENDE", "").Rows(0)
            Assert.Equal("0001|03|2024|C", String.Join("|", reg("CodAzienda"), reg("UltimoMese"), reg("UltimoAnno"), reg("tipoRAI")))
            ' l'archivio si riapre: stessa versione del programma
            Assert.False(Generic.IsInvalidDbAzienda("0001"))

            ' un archivio 0002 già nella cartella, senza riga nel registro: non è toccato
            File.Copy(Generic.GetApplicationPath() & "Template\dbGarbetroBase.mdb", Generic.GetLocazioneDB() & "dbGarbetro0002C.mdb")
            nuova("0002", "Studio Bianchi")
            Assert.Equal({"Il db dell'azienda risulta già presente."}, m.Testi)
            Assert.True(File.Exists(Generic.GetLocazioneDB() & "dbGarbetro0002C.mdb"))
        End Using
    End Sub

    <Fact>
    Public Sub CalcolaCompensi_AliquoteEDodiciGennaio()
        Using m As New Messaggi
            Archivio.Prepara()
            Azienda("CALC")
            ' aliquota degli assicurati cambiata da gennaio 2024: il 12 gennaio prende quella di un anno prima
            Esegui("INSERT INTO TabWVALI (Cod_Aliq, Anno_Dec, Mese_Dec, V_Aliq) VALUES ('ALASS', 2024, 1, 12)")
            Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome) VALUES ('A', 'Rossi', 'Mario')")
            Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome) VALUES ('B', 'Verdi', 'Anna')")
            Dim sIns As String = "INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Compenso, Imponibile, Anno_Comp, Mese_Comp, flAssicurato, fl12Gennaio) VALUES "
            Esegui(sIns & "(1, " & Main.rifIDPeriodo & ", 1, 1000, 1000, 2024, 3, -1, 0)")
            Esegui(sIns & "(2, " & Main.rifIDPeriodo & ", 1, 1000, 1000, 2024, 3, 0, 0)")
            Esegui(sIns & "(1, " & Main.rifIDPeriodo & ", 2, 600, 600, 2024, 1, -1, -1)")

            ' Utility > Ricalcolo contributi: Calcola_Compensi sulla connessione aperta dal menu
            Archivio.Clicca(Global.GARBETRO.My.MyProject.Forms.frmMDI, "RicalcoloConToolStripMenuItem_Click")
            Assert.Equal("Operazione effettuata correttamente", m.Testi.Last)
            Dim righe = Leggi("SELECT * FROM WCONTR ORDER BY ID_Compenso, Cod_aliq").Rows.Cast(Of DataRow) _
                .Select(Function(r) r("ID_Compenso") & " " & r("Cod_aliq") & " " & r("CntDIP") & " " & r("CntAZI"))
            Assert.Equal({"1 ALASS 40 80", "2 ALAGG 3,33 6,67", "2 ALNAS 66,67 133,33", "3 ALASS 20 40"}, righe)
            Assert.Equal(0, Conta("SELECT * FROM WCOMP WHERE Modificato = -1"))

            ' nessuna aliquota per il mese del compenso: il ricalcolo non si dice riuscito
            Esegui("UPDATE WCOMP SET Anno_Comp = 1999 WHERE ID_Compenso = 2")
            m.Testi.Clear()
            Archivio.Clicca(Global.GARBETRO.My.MyProject.Forms.frmMDI, "RicalcoloConToolStripMenuItem_Click")
            Assert.Equal({"Effettuare il ricalcolo dei contributi?", "Non sono stati trovati i valori delle aliquote per il periodo indicato."}, m.Testi)
        End Using
    End Sub

    <Fact>
    Public Sub CreaMeseSuccessivo_CopiaERicrea()
        Using m As New Messaggi
            Archivio.Prepara()
            Azienda("MESE")
            Dim p1 As Long = Main.rifIDPeriodo
            Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome) VALUES ('A', 'Attivo')")
            Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome) VALUES ('B', 'Cessato')")
            Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome) VALUES ('C', 'Senza storico')")
            Esegui("INSERT INTO STORICO_DIP (ID_Dipendente, ID_Periodo, Attivo, Nuovo) VALUES (1, " & p1 & ", -1, -1)")
            Esegui("INSERT INTO STORICO_DIP (ID_Dipendente, ID_Periodo, Attivo, Nuovo) VALUES (2, " & p1 & ", 0, -1)")
            Esegui("INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Cod_Qualifica, Compenso, flAssicurato, Cod_ARP, Anno_Comp, Mese_Comp) VALUES (1, " & p1 & ", 1, 1, 500, -1, 1, 2024, 3)")
            Esegui("INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Compenso, Anno_Comp, Mese_Comp) VALUES (1, " & p1 & ", 2, 300, 2024, 2)")
            Esegui("INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Anno_Comp, Mese_Comp) VALUES (2, " & p1 & ", 1, 2024, 3)")
            Esegui("INSERT INTO WCONTR (ID_Compenso, Cod_aliq, CntDIP, CntAZI) VALUES (1, 'ALASS', 10, 20)")
            Esegui("INSERT INTO WMESIC (ID_Compenso, Mese_Cop, Anno_Cop) VALUES (1, 3, 2024)")

            Dim frm As New frmPeriodo
            Invoca(frm, "CreaMeseSuccessivo")
            Assert.Equal({"Il periodo 4/2024 è stato creato correttamente."}, m.Testi)
            Dim p2 As Long = Leggi("SELECT ID_Periodo FROM STORICO_AZ WHERE Anno_Rif = 2024 AND Mese_Rif = 4").Rows(0)(0)
            Assert.Equal(1, Conta("SELECT * FROM STORICO_DIP WHERE ID_Periodo = " & p2 & " AND ID_Dipendente = 1 AND Attivo = -1 AND Nuovo = 0"))
            Assert.Equal(1, Conta("SELECT * FROM STORICO_DIP WHERE ID_Periodo = " & p2 & " AND ID_Dipendente = 2 AND Attivo = 0"))
            Assert.Equal(2, Conta("SELECT * FROM WCOMP WHERE ID_Periodo = " & p2 & " AND Riga = 1 AND Mese_Comp = 4 AND Compenso = 0"))
            Assert.Equal(1, Conta("SELECT * FROM WCOMP WHERE ID_Periodo = " & p2 & " AND flAssicurato = True AND Cod_Qualifica = 1 AND Cod_ARP = 1"))
            Assert.Equal(2, Conta("SELECT * FROM DIPENDENTI"))
            Assert.Equal("04", Leggi("SELECT UltimoMese FROM AZIENDE", "").Rows(0)(0))

            ' il mese esiste già: dopo le due conferme è rifatto, e i suoi compensi nuovi spariscono
            Esegui("INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Anno_Comp, Mese_Comp) VALUES (1, " & p2 & ", 2, 2024, 4)")
            Dim c As Long = Leggi("SELECT MAX(ID_Compenso) FROM WCOMP").Rows(0)(0)
            Esegui("INSERT INTO WCONTR (ID_Compenso, Cod_aliq) VALUES (" & c & ", 'ALNAS')")
            Esegui("INSERT INTO WMESIC (ID_Compenso, Mese_Cop, Anno_Cop) VALUES (" & c & ", 4, 2024)")
            Main.rifUltimoMese = "3"
            m.Testi.Clear()
            Invoca(frm, "CreaMeseSuccessivo")
            Assert.Equal(3, m.Testi.Count)
            Assert.Equal("Il periodo 4/2024 è stato creato correttamente.", m.Testi.Last)
            frm.Dispose()
            Dim p3 As Long = Leggi("SELECT ID_Periodo FROM STORICO_AZ WHERE Anno_Rif = 2024 AND Mese_Rif = 4").Rows(0)(0)
            Assert.NotEqual(p2, p3)
            Assert.Equal(0, Conta("SELECT * FROM WCOMP WHERE ID_Periodo = " & p2))
            Assert.Equal(2, Conta("SELECT * FROM WCOMP WHERE ID_Periodo = " & p3))
            Assert.Equal(2, Conta("SELECT * FROM STORICO_DIP WHERE ID_Periodo = " & p3))
            Assert.Equal(1, Conta("SELECT * FROM WCONTR"))
            Assert.Equal(1, Conta("SELECT * FROM WMESIC"))
        End Using
    End Sub

    <Fact>
    Public Sub AggiornaTabelle_RicopiaDalTemplate()
        Using m As New Messaggi
            Archivio.Prepara()
            Azienda("AGGT")
            Esegui("DELETE * FROM TabWARP")
            Esegui("UPDATE TabWQUAL SET Des_Qualifica = 'vecchia'")
            Esegui("INSERT INTO TabWVALI (Cod_Aliq, Anno_Dec, Mese_Dec, V_Aliq) VALUES ('ALASS', 2030, 1, 99.5)")
            Esegui("DELETE * FROM TabWMax")
            Archivio.Clicca(Global.GARBETRO.My.MyProject.Forms.frmMDI, "AggiornaTabelleToolStripMenuItem_Click")
            Assert.Equal("Aggiornamento effettuato correttamente.", m.Testi.Last)
            For Each sTab As String In {"TabWARP", "TabWQUAL", "TabWDALI", "TabWAssAli", "TabWVALI", "TabWMax"}
                Dim dtT As New DataTable
                ManageDB.Query_Select_Template("SELECT * FROM " & sTab, dtT)
                Dim dtA As DataTable = Leggi("SELECT * FROM " & sTab)
                Assert.True(dtT.Rows.Count > 0)
                Assert.Equal(dtT.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).OrderBy(Function(s) s),
                             dtA.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).OrderBy(Function(s) s))
            Next
            ' senza il file del template, il template non è valido
            Assert.False(Generic.IsInvalidTemplate())
            File.Delete(Generic.GetApplicationPath() & "Template\dbGarbetroBase.mdb")
            Assert.True(Generic.IsInvalidTemplate())
            Assert.Equal("File 'dbGarbetroBase.mdb' non trovato", m.Testi.Last)
        End Using
    End Sub

    <Fact>
    Public Sub Navigazione_InfermieriPerNome()
        Using m As New Messaggi
            Archivio.Prepara()
            Azienda("NAVI")
            For Each s As String In {"'R', 'Rossi', 'Mario'", "'B', 'Bianchi', 'Anna'", "'D', 'de Luca', 'Carlo'", "'Z', 'Ross', 'Zeno'"}
                Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome) VALUES (" & s & ")")
            Next
            Esegui("INSERT INTO STORICO_DIP (ID_Dipendente, ID_Periodo, Attivo) SELECT id_Dipendente, " & Main.rifIDPeriodo & ", -1 FROM DIPENDENTI")
            Dim frm As New frmAnagraficaDipendente
            frm.ShowForm(2, False)
            Assert.Equal("Bianchi", frm.txtCognome.Text)
            ' ordine per cognome, nome e id senza distinguere maiuscole, come Jet: Bianchi, de Luca, Ross, Rossi
            Archivio.Clicca(frm, "cmdSuccessivo_Click")
            Assert.Equal("de Luca", frm.txtCognome.Text)
            Archivio.Clicca(frm, "cmdSuccessivo_Click")
            Assert.Equal("Ross", frm.txtCognome.Text)
            Archivio.Clicca(frm, "cmdSuccessivo_Click")
            Assert.Equal("Rossi", frm.txtCognome.Text)
            Archivio.Clicca(frm, "cmdPrecedente_Click")
            Assert.Equal("Ross", frm.txtCognome.Text)
            Assert.Empty(m.Testi)

            ' Nuovo + Salva: un infermiere nuovo ha una riga nel periodo e un compenso; salvato di
            ' nuovo come nuovo, lo stesso codice fiscale non raddoppia le righe
            For giro As Integer = 1 To 2
                Archivio.Clicca(frm, "cmdNuovo_Click")
                frm.txtCodiceFiscale.Text = "BNCMRA90C65H501Z"
                frm.txtCognome.Text = "Bianchi"
                frm.txtNome.Text = "Maria"
                frm.meDataNascita.Text = "25/03/1990"
                frm.txtSesso.Text = "F"
                frm.txtLuogo.Text = "Roma"
                frm.txtProvNascita.Text = "RM"
                frm.txtIndirizzo.Text = "Via Napoli 3"
                frm.txtCap.Text = "00185"
                frm.txtLocResidenza.Text = "Roma"
                frm.txtProvResidenza.Text = "RM"
                frm.txtNazione.Text = "Italia"
                Archivio.Clicca(frm, "cmdSalva_Click")
                Assert.Equal("Operazione effettuata correttamente", m.Testi.Last)
                Assert.Equal(1, Conta("SELECT * FROM STORICO_DIP, DIPENDENTI WHERE STORICO_DIP.ID_Dipendente = DIPENDENTI.ID_Dipendente AND Cod_fiscale = 'BNCMRA90C65H501Z' AND ID_Periodo = " & Main.rifIDPeriodo))
                Assert.Equal(1, Conta("SELECT * FROM WCOMP, DIPENDENTI WHERE WCOMP.ID_Dipendente = DIPENDENTI.ID_Dipendente AND Cod_fiscale = 'BNCMRA90C65H501Z' AND ID_Periodo = " & Main.rifIDPeriodo))
            Next
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CopyData_InfermiereInUnAltraAzienda()
        Using m As New Messaggi
            Archivio.Prepara()
            Azienda("DEST")
            Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome) VALUES ('GIA', 'Presente')")
            Azienda("ORIG")
            Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome, Data_nascita) VALUES ('RSSMRA', 'Rossi', 'Mario', '01/02/1980')")
            Esegui("INSERT INTO STORICO_DIP (ID_Dipendente, ID_Periodo, Attivo, Nuovo) VALUES (1, 1, -1, -1)")
            Esegui("INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Cod_Qualifica, flAssicurato, Anno_Comp, Mese_Comp) VALUES (1, 1, 1, 1, -1, 2024, 3)")

            ' come Passaggio ad altra Azienda: l'autonumero è lasciato alla destinazione
            Dim conGrp = ManageDB.OpenDBConnection("DEST")
            Dim conRIF = ManageDB.OpenDBConnection("ORIG")
            Try
                ManageDB.CopyData(conGrp, conRIF, "select * from dipendenti where id_dipendente=1", "select * from dipendenti")
                ManageDB.CopyData(conGrp, conRIF, "select 2 as ID_Dipendente, 1 as ID_Periodo, attivo, nuovo, modificato, cessato from storico_dip", "select * from storico_dip")
                ManageDB.CopyData(conGrp, conRIF, "SELECT 2 as ID_Dipendente, 1 as ID_Periodo, 1 as riga, Cod_Qualifica, flAssicurato, Cod_ARP, 2024 as Anno_Comp, 4 as Mese_Comp FROM WCOMP",
                                  "SELECT id_Dipendente, ID_Periodo, Riga, Cod_Qualifica, flAssicurato, Cod_ARP, Anno_Comp, Mese_Comp FROM WCOMP")
                ' una copia che non riesce registra l'errore con la query d'origine
                Assert.ThrowsAny(Of Exception)(Sub() ManageDB.CopyData(conGrp, conRIF, "select * from dipendenti", "select * from manca"))
                Assert.EndsWith(" - select * from dipendenti", Leggi("SELECT Desc_Errore FROM ERRORI WHERE Descr_Evento = 'CopyData'", "").Rows(0)(0))
            Finally
                conGrp.Close()
                conRIF.Close()
            End Try
            Main.rifCodAzienda = "DEST"
            Assert.Equal(1, Conta("SELECT * FROM DIPENDENTI WHERE id_Dipendente = 2 AND Cod_fiscale = 'rssmra' AND Nome = 'Mario' AND Data_nascita = '01/02/1980'"))
            Assert.Equal(1, Conta("SELECT * FROM STORICO_DIP WHERE ID_Dipendente = 2 AND Attivo = -1 AND Nuovo = -1 AND Cessato = 0"))
            Assert.Equal(1, Conta("SELECT * FROM WCOMP WHERE id_Dipendente = 2 AND flAssicurato = -1 AND Mese_Comp = 4 AND Cod_ARP IS NULL"))
        End Using
    End Sub

    <Fact>
    Public Sub RepairMDB_CompattaSulPosto()
        Using m As New Messaggi
            Archivio.Prepara()
            Azienda("RIPA")
            Esegui("INSERT INTO WRAG (Titolo) VALUES ('" & New String("x"c, 200000) & "')")
            Esegui("DELETE * FROM WRAG")
            Dim sDB As String = Generic.GetLocazioneDB() & "dbGarbetroRIPAC.mdb"
            Dim nPrima As Long = New FileInfo(sDB).Length
            Generic.RepairMDB(sDB, Generic.GetLocazioneDB() & "RepairedDB.mdb")
            Assert.True(New FileInfo(sDB).Length < nPrima - 100000)
            Assert.False(File.Exists(Generic.GetLocazioneDB() & "RepairedDB.mdb"))
            Assert.Equal(1, Conta("SELECT * FROM STORICO_AZ WHERE Mese_Rif = 3"))
        End Using
    End Sub

    <Fact>
    Public Sub RegistroAziende_AggiungiEAllinea()
        Using m As New Messaggi
            Archivio.Prepara()
            ' un archivio d'azienda fuori dalla cartella DB, col nome che il programma dà ai suoi file
            Azienda("AGGI")
            Esegui("UPDATE AZIENDA SET Cod_Azienda = 'AGGI', Ragione_Sociale1 = 'Studio Verdi'")
            ManageDB.Query_Execute("DELETE * FROM AZIENDE", "")
            Dim sFile As String = Path.Combine(Path.GetTempPath(), "dbGarbetroAGGIC.mdb")
            File.Copy(Generic.GetLocazioneDB() & "dbGarbetroAGGIC.mdb", sFile, True)
            File.Delete(Generic.GetLocazioneDB() & "dbGarbetroAGGIC.mdb")

            Dim frm As New frmElencoAziende
            frm.objOpenFile.FileName = sFile
            m.RispostaFile = System.Windows.Forms.DialogResult.OK
            Archivio.Clicca(frm, "cmdAggiungi_Click")
            Assert.Equal({"Operazione effettuata correttamente"}, m.Testi)
            Dim reg As DataRow = Leggi("SELECT * FROM AZIENDE", "").Rows(0)
            Assert.Equal("AGGI|Studio Verdi|03|2024|C", String.Join("|", reg("CodAzienda"), reg("RagioneSociale"), reg("UltimoMese"), reg("UltimoAnno"), reg("tipoRAI")))
            Assert.True(File.Exists(Generic.GetLocazioneDB() & "dbGarbetroAGGIC.mdb"))

            ' Allinea: la riga di un'azienda il cui file manca resta senza periodo
            File.Delete(Generic.GetLocazioneDB() & "dbGarbetroAGGIC.mdb")
            Invoca(frm, "ControllaPeriodi")
            Assert.Equal("", Leggi("SELECT UltimoMese FROM AZIENDE", "").Rows(0)(0))

            ' un file il cui codice non è quello del nome
            frm.objOpenFile.FileName = Path.Combine(Path.GetTempPath(), "dbGarbetroALTRC.mdb")
            File.Copy(sFile, frm.objOpenFile.FileName, True)
            m.Testi.Clear()
            Archivio.Clicca(frm, "cmdAggiungi_Click")
            Assert.Equal({"Codice Azienda non corrispondente"}, m.Testi)
            Assert.False(File.Exists(Generic.GetLocazioneDB() & "dbGarbetroALTRC.mdb"))
            frm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ElencoInfermieriECompensi_RigheNuoveEAltroInfermiere()
        Using m As New Messaggi
            Archivio.Prepara()
            Azienda("COMP")
            Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome) VALUES ('B', 'Bianchi', 'Anna')")
            Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome) VALUES ('R', 'Rossi', 'Mario')")
            Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome) VALUES ('Z', 'Ross', 'Zeno')")
            Esegui("INSERT INTO STORICO_DIP (ID_Dipendente, ID_Periodo, Attivo) SELECT id_Dipendente, " & Main.rifIDPeriodo & ", -1 FROM DIPENDENTI")

            ' Elenco Infermieri: una prima riga di compenso per chi non ne ha
            Dim frmM As New frmMain
            Invoca(frmM, "CreaRigheCompenso")
            frmM.Dispose()
            Assert.Empty(m.Testi)
            Assert.Equal(3, Conta("SELECT * FROM WCOMP WHERE Riga = 1 AND flAssicurato = 0 AND Anno_Comp = 2024 AND Mese_Comp = 3"))
            ' un compenso di rettifica, negativo, compare nell'elenco
            Esegui("UPDATE WCOMP SET Compenso = -100, Imponibile = -80 WHERE id_Dipendente = 3")
            Dim frmQ As New frmQuadriRedazionali
            frmQ.LoadParasubordinati()
            Assert.Contains("-100,00", frmQ.trvDipendenti.Nodes("P_3").Nodes(0).Text)
            frmQ.Dispose()
            Assert.Empty(m.Testi)

            ' Compensi: passato all'infermiere successivo (per cognome, nome e id), Annulla ricarica
            ' quello, non il primo
            Dim frm As New frmCompensi
            frm.ShowForm(1, 1)
            Assert.Equal("Bianchi Anna", frm.lblNomeGiornalista.Text)
            Archivio.Clicca(frm, "cmdDipSucc_Click")
            Assert.Equal("Ross Zeno", frm.lblNomeGiornalista.Text)
            Archivio.Clicca(frm, "cmdDipSucc_Click")
            Assert.Equal("Rossi Mario", frm.lblNomeGiornalista.Text)
            Archivio.Clicca(frm, "cmdAnnulla_Click")
            Assert.Equal("Rossi Mario", frm.lblNomeGiornalista.Text)
            Assert.Empty(m.Testi)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Apri_ArchivioDiVersioneVecchiaAggiornato()
        Using m As New Messaggi
            Archivio.Prepara()
            Azienda("VECC")
            ' un archivio di prima della 1.0.6, senza le colonne del 12 gennaio
            Esegui("ALTER TABLE WCOMP DROP COLUMN fl12Gennaio")
            Esegui("ALTER TABLE WRDip DROP COLUMN [12Gennaio]")
            Esegui("UPDATE AZIENDA SET Versione = '01.00.05'")
            Assert.False(Generic.IsInvalidDbAzienda("VECC"))
            Assert.Equal("La versione dell'archivio non è aggiornata." & vbLf & "Sarà effettuato l'aggiornamento automatico", m.Testi.First)
            Assert.Equal("02.00.05", Leggi("SELECT Versione FROM AZIENDA").Rows(0)(0))
            ' la colonna Sì/No aggiunta non resta mai vuota, come in Jet
            Esegui("INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga) VALUES (1, " & Main.rifIDPeriodo & ", 1)")
            Assert.Equal(1, Conta("SELECT * FROM WCOMP WHERE fl12Gennaio = 0"))
        End Using
    End Sub

End Class
