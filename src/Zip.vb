' Compresses one file into GZip format and expands it back, each method going from a source path
' to a destination file it creates or overwrites. Comprimi reads the whole source into one buffer
' and writes it through a GZipStream that leaves the file stream open. Because of that, the order
' of the closes in its Finally decides when the compressed output is complete. Decomprimi reads
' decompressed data in 100-byte pieces into memory and writes the file only once the stream ends.
Imports System.IO
Imports System.IO.Compression

Public Class Zip
    Public Sub Comprimi(ByVal origine As String, ByVal Destinazione As String)
        If Not File.Exists(origine) Then
            Throw New Exception("File da comprimere inestisistente")
        End If

        Dim buffer() As Byte = Nothing
        Dim strm As FileStream = Nothing
        Dim fcomp As FileStream = Nothing
        Dim sw As GZipStream = Nothing
        Dim lenght As Integer
        Try
            strm = New FileStream(origine, FileMode.Open, FileAccess.Read, FileShare.Read)
            'Creo un buffer di dimensione uguale al file da comprimere
            ReDim buffer(strm.Length - 1)

            'Leggo il file da comprimere
            lenght = strm.Read(buffer, 0, buffer.Length)

            fcomp = New FileStream(Destinazione, FileMode.Create, FileAccess.Write)

            'Creo un GzipStream per scrivere il file compresso

            sw = New GZipStream(fcomp, CompressionMode.Compress, True)

            'Scrivo nel GzipStream il file compresso
            sw.Write(buffer, 0, buffer.Length)
        Catch ex As ApplicationException
            Throw ex
        Finally
            If Not (strm Is Nothing) Then strm.Close()
            ' sw must close before fcomp: closing the GZipStream writes its remaining compressed
            ' data and trailer into fcomp, which leaveOpen True keeps open for that.
            If Not (sw Is Nothing) Then sw.Close()
            If Not (fcomp Is Nothing) Then fcomp.Close()
        End Try
    End Sub

    Public Sub Decomprimi(ByVal Origine As String, ByVal Destinazione As String)
        If Not File.Exists(Origine) Then
            Throw New Exception("File da decomprimere inestisistente")
        End If

        Dim strm As FileStream = Nothing
        Dim fdeco As FileStream = Nothing
        Dim sr As GZipStream = Nothing
        Dim buffer() As Byte = Nothing
        Try
            strm = New FileStream(Origine, FileMode.Open)
            'Creo il GZipStream
            sr = New GZipStream(strm, CompressionMode.Decompress, True)

            'Buffer per la lettura a blocchi dal GZipStream
            buffer = New Byte(99) {}

            'leggo in memoria il file in gzip
            Dim decompresso As New MemoryStream()

            Dim total As Integer = 0
            Dim no_of_byte_read As Integer
            While (True)
                no_of_byte_read = 0
                Try
                    no_of_byte_read = sr.Read(buffer, 0, buffer.Length) 'Leggo dal GZipStream
                Catch ex As Exception
                    ' A read that throws ends the loop just like end of stream, so whatever was
                    ' decompressed so far is still written and no error reaches the caller.
                    no_of_byte_read = 0
                End Try
                If (no_of_byte_read = 0) Then
                    Exit While
                End If
                decompresso.Write(buffer, 0, no_of_byte_read)
                total = total + no_of_byte_read
            End While

            'Scrivo il file decompresso 
            fdeco = New FileStream(Destinazione, FileMode.Create)
            ' GetBuffer returns the internal array, which can be longer than the data, so total
            ' limits the write.
            fdeco.Write(decompresso.GetBuffer(), 0, total)
            fdeco.Flush()
        Catch ex As Exception
            Throw ex
        Finally
            If Not (strm Is Nothing) Then strm.Close()
            If Not (sr Is Nothing) Then sr.Close()
            If Not (fdeco Is Nothing) Then fdeco.Close()
        End Try
    End Sub

End Class
