''' <summary>
''' Fills a list view with one entry per row of a DataTable and shows it in a modal dialog. Each
''' entry holds a name, a row number and an anomaly text, and the table can then be sent to the
''' print form. ShowForm fills the list, stores the table and only then opens the dialog, so
''' printing uses the same table that was displayed. Every routine logs exceptions through
''' Generic.RegistraErrore and shows a generic message instead of rethrowing.
''' </summary>
Public Class frmControlloTotaliStampe

    ''' <summary>
    ''' Holds the table passed to ShowForm, which cmdStampa_Click sends to the print form; it stays
    ''' empty until ShowForm runs.
    ''' </summary>
    Private objStampaDipendenti As New DataTable

    Public Sub ShowForm(ByVal objDipendenti As DataTable)

        Try

            Call LoadDipendenti(objDipendenti)
            Me.objStampaDipendenti = objDipendenti
            Me.ShowDialog()

        Catch ex As Exception
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "ShowForm", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Each row must have Nominativo, Riga, Tipo and id_compenso columns, or the loop throws and
    ''' the list is left partly filled.
    ''' </summary>
    Private Sub LoadDipendenti(ByVal objDipendenti As DataTable)

        Dim i As Integer
        Dim objItem As ListViewItem
        Dim objItemSubs() As String
        Dim objRow As DataRow

        Try

            ' Clearing columns and items allows a rerun without duplicate columns and keeps
            ' Items(i) aligned with Rows(i) below.
            lstDipendenti.Columns.Clear()
            lstDipendenti.Items.Clear()

            lstDipendenti.View = View.Details
            lstDipendenti.LabelEdit = False
            lstDipendenti.AllowColumnReorder = False
            lstDipendenti.FullRowSelect = True
            lstDipendenti.GridLines = True
            lstDipendenti.MultiSelect = False

            lstDipendenti.Columns.Add("Nominativo", 200, HorizontalAlignment.Left)
            lstDipendenti.Columns.Add("Riga", 50, HorizontalAlignment.Center)
            lstDipendenti.Columns.Add("Anomalia", 500, HorizontalAlignment.Left)

            lblTotaleRecord.Text = "Elementi visualizzati: " & objDipendenti.Rows.Count

            For i = 0 To objDipendenti.Rows.Count - 1
                objRow = objDipendenti.Rows(i)
                'costruisco i subitem del record corrente
                ReDim objItemSubs(3)
                objItemSubs(0) = objRow.Item("Nominativo")
                ' A null Riga is shown as 0.
                objItemSubs(1) = CStr(IIf(objRow.IsNull("Riga"), 0, objRow.Item("Riga")))
                ' Tipo must convert to Integer; GetErrorePreStampe turns that code into the
                ' displayed text.
                objItemSubs(2) = GetErrorePreStampe(CInt(objRow.Item("Tipo")))
                'assegno tramite oggetto l'array dei subitem al primo column
                objItem = New ListViewItem(objItemSubs)
                lstDipendenti.Items.Add(objItem)
                ' The Tag keeps id_compenso so each entry can be traced back to its source row.
                lstDipendenti.Items(i).Tag = objRow.Item("id_compenso")
                objRow = Nothing
            Next

            ' With an empty table, nothing is selected and the label reads 0.
            If lstDipendenti.Items.Count > 0 Then
                lstDipendenti.Items(0).Selected = True
            End If

        Catch ex As Exception
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "LoadDipendenti", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub cmdUscita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUscita.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub cmdStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        Try
            ' The period is the month padded to two digits, a slash and the year, so month "3"
            ' becomes "03/" followed by the year.
            My.Forms.frmStampe.ShowForm(Classi.Stampa.TIPO_STAMPA.CONTROLLO_COMPENSI, rifUltimoMese.PadLeft(2, "0"c) & "/" & rifUltimoAnno, objStampaDipendenti, "", 0L)
        Catch ex As Exception
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdStampa_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
