Imports ExpertPdf.HtmlToPdf
Imports ExpertPdf.PdfCreator
Imports System.IO

''' <summary>
''' Renders an HTML string into a single PDF file with ExpertPdf. Author and subject come from
''' rifCodAzienda, rifRagSocAzienda, rifUltimoMese and rifUltimoAnno, which must be set before
''' calling.
''' </summary>
Public Class PDF

    ' CONVERTO UN CODICE HTML in un file PDF.
    ' Ho utilizzato l'engine ExpertPdf 7
    Public Sub ConvertHTMLtoPDF(ByVal HTMLtoConvert As String, ByVal FilePDF As String, ByVal sTitle As String, Optional ByVal Orientamento As String = "O")
        ' Orientamento "O", the default, gives landscape. Any other value, including lowercase
        ' "o", gives portrait.
        Dim ITpageOrientation As PageOrientation
        Dim document As Document = Nothing
        Try

            ' set LicenseKey  (Not required, but recommended)
            ExpertPdf.PdfCreator.LicensingManager.LicenseKey = "YOUR-EXPERTPDF-LICENSE-KEY"

            ' Create the PDF document
            document = New Document()

            'Imposta il tipo di orientamento
            ITpageOrientation = IIf(Orientamento = "O", PageOrientation.Landscape, PageOrientation.Portrait)

            ' set some document properties
            document.CompressionLevel = ExpertPdf.PdfCreator.CompressionLevel.NormalCompression

            ' set left, right, top, bottom margin
            document.Margins = New Margins(10, 10, 10, 10)

            ' set document security settings
            document.Security.CanPrint = True
            ' Only printing stays allowed. Editing, annotations, form filling, page assembly and
            ' copying are all turned off.
            document.Security.CanEditAnnotations = False
            document.Security.CanEditContent = False
            document.Security.CanFillFormFields = False
            document.Security.CanAssembleDocument = False
            document.Security.CanCopyContent = False
            document.Security.UserPassword = ""
            ' set document info
            document.DocumentInformation.Author = rifCodAzienda & " - " & RTrim(rifRagSocAzienda)
            document.DocumentInformation.CreationDate = Now
            ' The producer field carries Main.AppVersion, so each PDF records the program version
            ' that made it.
            document.DocumentInformation.Producer = "GARBETRO (" & Main.AppVersion & ")"
            document.DocumentInformation.Title = sTitle
            ' MonthName throws for values outside 1 to 13, so rifUltimoMese must already hold a
            ' valid month number.
            document.DocumentInformation.Subject = "Periodo di denuncia " & UCase(MonthName(rifUltimoMese)) & " " & rifUltimoAnno

            ' set viewer preferences
            document.ViewerPreferences.HideToolbar = False

            ' Add a Page
            Dim page As PdfPage = document.Pages.AddNewPage(PageSize.A4, New Margins(10, 10, 25, 25), ITpageOrientation)

            'Add a Html to the Page
            Dim x As Single = 0
            Dim y As Single = 0
            Dim width As Single = -1
            Dim height As Single = -1
            Dim Elemento As PageElement
            Dim Risultato As AddElementResult
            Elemento = New HtmlToPdfElement(x, y, width, height, HTMLtoConvert, 1120, 0)

            ' optionally the HTML can be fit on page
            CType(Elemento, HtmlToPdfElement).FitWidth = True

            ' set to embed all fonts in HTML
            CType(Elemento, HtmlToPdfElement).EmbedFonts = True

            ' set to automatically paginate long HTML
            CType(Elemento, HtmlToPdfElement).Paginate = True

            ' set to no create a hyperlink in text that is an URL
            CType(Elemento, HtmlToPdfElement).LiveUrlsEnabled = False

            ' set to enable JavaScripts in HTML
            CType(Elemento, HtmlToPdfElement).ScriptsEnabled = True

            ' set to disable ActiveX objects in HTML
            CType(Elemento, HtmlToPdfElement).ActiveXEnabled = False

            ' set to avoid page break in the middle of the text
            CType(Elemento, HtmlToPdfElement).AvoidTextBreak = True

            CType(Elemento, HtmlToPdfElement).BatchConversion = True

            ' add html text to page
            Risultato = page.AddElement(Elemento)

            'Salvo il PDF
            document.Save(FilePDF)

            ' close the Pdf document
            document.Close()
            document = Nothing

        Catch ex As Exception
            If document IsNot Nothing Then document.Close()
            Throw ex 'Throw a exception
        End Try
    End Sub

End Class
