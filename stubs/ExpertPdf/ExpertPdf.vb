' Stand-in per la libreria commerciale ExpertPdf (HTML in PDF), che qui non c'è.
' Solo i tipi e i membri che usa src/PDF.vb; Document.Save converte la pagina indicata
' all'HtmlToPdfElement (percorso di file o URL) con wkhtmltopdf di Debian: formato, orientamento,
' margini (in punti) e titolo richiesti. Sicurezza, informazioni del documento salvo il titolo e
' preferenze del visualizzatore sono solo conservate.

Namespace ExpertPdf.PdfCreator

    Public Class LicensingManager
        Public Shared Property LicenseKey As String
    End Class

    Public Enum CompressionLevel
        NormalCompression
    End Enum

    Public Enum PageSize
        A4
    End Enum

    Public Enum PageOrientation
        Portrait
        Landscape
    End Enum

    Public Class Margins
        Friend Sinistro, Destro, Alto, Basso As Single
        Public Sub New(ByVal l As Single, ByVal r As Single, ByVal t As Single, ByVal b As Single)
            Sinistro = l : Destro = r : Alto = t : Basso = b
        End Sub
    End Class

    Public Class PdfSecurityOptions
        Public CanPrint, CanEditAnnotations, CanEditContent, CanFillFormFields, CanAssembleDocument, CanCopyContent As Boolean
        Public UserPassword As String
    End Class

    Public Class PdfDocumentInfo
        Public Author, Producer, Title, Subject As String
        Public CreationDate As Date
    End Class

    Public Class ViewerPreferences
        Public Property HideToolbar As Boolean
    End Class

    Public MustInherit Class PageElement
    End Class

    Public Class AddElementResult
    End Class

    Public Class PdfPage
        Friend Formato As PageSize
        Friend Margini As Margins
        Friend Orientamento As PageOrientation
        Friend Elementi As New List(Of PageElement)

        Public Function AddElement(ByVal Elemento As PageElement) As AddElementResult
            Elementi.Add(Elemento)
            Return New AddElementResult
        End Function
    End Class

    Public Class PdfPageCollection
        Friend Pagine As New List(Of PdfPage)

        Public Function AddNewPage(ByVal Formato As PageSize, ByVal Margini As Margins, ByVal Orientamento As PageOrientation) As PdfPage
            Dim Pagina As New PdfPage With {.Formato = Formato, .Margini = Margini, .Orientamento = Orientamento}
            Pagine.Add(Pagina)
            Return Pagina
        End Function
    End Class

    Public Class Document
        Public Property CompressionLevel As CompressionLevel
        Public Property Margins As New Margins(0, 0, 0, 0)
        Public ReadOnly Property Security As New PdfSecurityOptions
        Public ReadOnly Property DocumentInformation As New PdfDocumentInfo
        Public ReadOnly Property ViewerPreferences As New ViewerPreferences
        Public ReadOnly Property Pages As New PdfPageCollection

        ' Una chiamata di wkhtmltopdf con le impostazioni della prima pagina e, come sorgenti, gli
        ' elementi HTML di tutte le pagine. Il testo dei file HTML è letto in UTF-8, come lo scrive
        ' FileOpen/PrintLine nel runtime VB di Mono. I percorsi del programma usano "\", che Mono
        ' accetta (MONO_IOMAP) ma wkhtmltopdf no.
        Public Sub Save(ByVal sFilePDF As String)
            sFilePDF = sFilePDF.Replace("\"c, IO.Path.DirectorySeparatorChar)
            Dim Pagina As PdfPage = Pages.Pagine(0)
            Dim m As Margins = Pagina.Margini
            Dim sArgomenti As String = String.Format(Globalization.CultureInfo.InvariantCulture,
                "-q -s {0} -O {1} -L {2}pt -R {3}pt -T {4}pt -B {5}pt --encoding utf-8",
                Pagina.Formato, Pagina.Orientamento, m.Sinistro, m.Destro, m.Alto, m.Basso)
            For Each p As PdfPage In Pages.Pagine
                For Each e As ExpertPdf.HtmlToPdf.HtmlToPdfElement In p.Elementi
                    sArgomenti &= " """ & e.Url.Replace("\"c, IO.Path.DirectorySeparatorChar) & """"
                Next
            Next
            Dim Processo As Process = Process.Start(New ProcessStartInfo("wkhtmltopdf", sArgomenti & " """ & sFilePDF & """") With {.UseShellExecute = False})
            Processo.WaitForExit()
            If Processo.ExitCode <> 0 Then Throw New Exception("wkhtmltopdf: codice di uscita " & Processo.ExitCode)
            ScriviTitolo(sFilePDF)
        End Sub

        ' Il wkhtmltopdf di Debian (Qt senza le sue patch) ignora --title: il titolo entra nelle
        ' informazioni del PDF con un aggiornamento incrementale (nuovo oggetto Info, xref e trailer).
        Private Sub ScriviTitolo(ByVal sFilePDF As String)
            Dim Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
            Dim sPdf As String = IO.File.ReadAllText(sFilePDF, Latin1)
            Dim sTrailer As String = sPdf.Substring(sPdf.LastIndexOf("trailer"))
            Dim iOggetto As Integer = CInt(Text.RegularExpressions.Regex.Match(sTrailer, "/Size (\d+)").Groups(1).Value)
            Dim sTitolo As String = "<FEFF" & String.Concat(DocumentInformation.Title.Select(Function(c) AscW(c).ToString("X4"))) & ">"
            Dim sAggiunta As String = vbLf & iOggetto & " 0 obj" & vbLf & "<< /Title " & sTitolo & " >>" & vbLf & "endobj" & vbLf
            Dim iXref As Integer = sPdf.Length + sAggiunta.Length
            sAggiunta &= "xref" & vbLf & iOggetto & " 1" & vbLf & (sPdf.Length + 1).ToString("D10") & " 00000 n " & vbLf &
                "trailer" & vbLf & "<< /Size " & iOggetto + 1 & " " & Text.RegularExpressions.Regex.Match(sTrailer, "/Root \d+ \d+ R").Value &
                " /Info " & iOggetto & " 0 R /Prev " & Text.RegularExpressions.Regex.Match(sTrailer, "startxref\s+(\d+)").Groups(1).Value & " >>" & vbLf &
                "startxref" & vbLf & iXref & vbLf & "%%EOF" & vbLf
            IO.File.AppendAllText(sFilePDF, sAggiunta, Latin1)
        End Sub

        Public Sub Close()
        End Sub
    End Class

End Namespace

Namespace ExpertPdf.HtmlToPdf

    Public Class HtmlToPdfElement
        Inherits ExpertPdf.PdfCreator.PageElement

        Friend Url As String
        Public FitWidth, EmbedFonts, Paginate, LiveUrlsEnabled, ScriptsEnabled, ActiveXEnabled, AvoidTextBreak, BatchConversion As Boolean

        ' Posizione, dimensioni e larghezza della finestra HTML sono quelle di una pagina intera:
        ' wkhtmltopdf impagina da solo.
        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal sUrl As String, ByVal iHtmlViewerWidth As Integer, ByVal iHtmlViewerHeight As Integer)
            Url = sUrl
        End Sub
    End Class

End Namespace
