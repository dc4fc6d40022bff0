Imports System.IO
Imports System.Text

Partial Public Class RSAEncryption

    ' Riscrive sFile con sRiga (lunga esattamente iLen caratteri) come nuova prima riga.
    Public Sub AggiungiPrimaRiga(ByVal sFile As String, ByVal sRiga As String, ByVal iLen As Integer)
        ' The whole file is read into memory before anything is written, because File.Create
        ' truncates sFile; the new line is then written first and the old bytes after it.
        Try
            Dim arContenuto As Byte() = File.ReadAllBytes(sFile)
            ' PadRight then Substring always gives exactly iLen characters: "AB" with iLen 4
            ' becomes "AB  ", and "ABCDEFG" becomes "ABCD". Encoding.Default can give more bytes
            ' than characters.
            Dim arRiga As Byte() = Encoding.Default.GetBytes(sRiga.PadRight(iLen).Substring(0, iLen) & Environment.NewLine)
            Using fs As FileStream = File.Create(sFile)
                fs.Write(arRiga, 0, arRiga.Length)
                fs.Write(arContenuto, 0, arContenuto.Length)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' Ritorna la prima riga di sFile (iLen caratteri) e scrive il resto del file in <nome>_copy<estensione>.
    Public Function EstraiPrimaRiga(ByVal sFile As String, ByVal iLen As Integer, ByVal bMD5 As Boolean, ByRef sFileSenzaPrimaRiga As String) As String
        Try
            Dim arContenuto As Byte() = File.ReadAllBytes(sFile)
            ' The line ends at the first LF byte. With no LF, the whole file is the line and the
            ' copy is written empty.
            Dim iFine As Integer = Array.IndexOf(arContenuto, CByte(10))
            If iFine < 0 Then iFine = arContenuto.Length
            ' TrimEnd drops the CR of a CRLF ending, such as the Environment.NewLine that
            ' AggiungiPrimaRiga writes.
            Dim sRiga As String = Encoding.Default.GetString(arContenuto, 0, iFine).TrimEnd(vbCr)

            Dim iPunto As Integer = sFile.LastIndexOf(".")
            ' "_copy" goes before the last dot, so dati.txt becomes dati_copy.txt.
            sFileSenzaPrimaRiga = sFile.Substring(0, iPunto) & "_copy" & sFile.Substring(iPunto)
            Using fs As FileStream = File.Create(sFileSenzaPrimaRiga)
                ' The copy skips iFine + 1 bytes, which are the line and its LF.
                If iFine < arContenuto.Length Then fs.Write(arContenuto, iFine + 1, arContenuto.Length - iFine - 1)
            End Using
            Return sRiga.PadRight(iLen).Substring(0, iLen)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' Cripta il contenuto binario di sFile con la chiave pubblica incorporata.
    Public Function CriptaFileBinario(ByVal sFile As String, ByVal iBits As Integer, ByVal bBase64 As Boolean, ByRef abytResult() As Byte) As StringBuilder
        Try
            ' Reads the whole file and wraps the value EncryptBinary returns for its bytes in a
            ' new StringBuilder; iBits, bBase64 and abytResult pass straight through.
            Return New StringBuilder(EncryptBinary(File.ReadAllBytes(sFile), iBits, bBase64, abytResult))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
