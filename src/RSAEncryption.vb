' RSA encryption in fixed-size blocks. Text or bytes are cut into chunks of (key bytes − 11). Each
' chunk is encrypted with PKCS#1 v1.5 padding, and the ciphertext blocks are either joined as
' Base64 text or appended to a byte array. Decryption runs the other way: the Base64 text is cut
' into pieces one block's Base64 length long, and each is decoded and decrypted with a private key
' read from a PEM file. That key passes through ReadPrivateKeyFromFile, DecodePrivateKey,
' GetIntegerSize and AllineaLunghezza, which parse the DER bytes by hand. Block sizes come from
' the caller's iBitsChiavi, never from the key itself. ScriviFileCriptato writes a result to disk
' as fixed-width Base64 lines or as raw bytes.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text

Public Class RSAEncryption

    '-----------------------Cripta un TESTO in Base64, utilizzando RSA.-----------------------
    Private Function EncryptString(ByVal strPlainText As String, ByVal strPublicKey As String, ByVal iBitsChiavi As Integer, Optional ByVal bBase64 As Boolean = True, Optional ByRef arByteResult() As Byte = Nothing) As String
        Try
            Dim bytesPlainTextData As Byte()

            'nello stream
            Dim forcert As X509Certificate = New X509Certificate(strPublicKey)
            Dim arBytePublicKey As Byte() = forcert.GetPublicKey()
            Dim cert As X509Certificate2 = New X509Certificate2(forcert)
            ' strPublicKey names a certificate file, not a key; its public key is exported as XML
            ' without private parts and loaded into a new provider, so objRsa here can only
            ' encrypt.
            Dim strXMLkey As String = cert.PublicKey.Key.ToXmlString(False)
            Dim objRsa As New RSACryptoServiceProvider()
            objRsa.FromXmlString(strXMLkey)
            ' VB's / yields a Double that is rounded into the Integer; 1024 bits give 128 bytes,
            ' which is also the size of every ciphertext block.
            Dim iKeySize As Integer = iBitsChiavi / 8
            Dim iMaxBlock As Integer
            bytesPlainTextData = Encoding.UTF8.GetBytes(strPlainText)

            iMaxBlock = iKeySize - 11        ' the padding is 11 so
            Dim iTextLen As Integer = bytesPlainTextData.Length  ' Huge text can't be handled
            Dim iIterations As Integer
            ' Worked example with 117-byte chunks: 250 bytes give iIterations 2 and chunks of 117,
            ' 117 and 16; 234 bytes also give 2, but the third pass finds 0 bytes left and exits.
            ' Empty input exits on the first pass and returns an empty string.
            iIterations = Fix(iTextLen / iMaxBlock)

            Dim sbCipherText As StringBuilder
            sbCipherText = New StringBuilder()

            Dim iStart As Integer
            Dim iOffset As Integer

            Dim lLung As Long
            Dim objRsaResult As Byte()
            Dim objTemp As Byte()
            ' Starts as a one-element array; in Base64 mode it is never enlarged, so the caller
            ' gets back a single zero byte, while in binary mode the first ReDim Preserve below
            ' sets its real length.
            ReDim arByteResult(0)


            For iStart = 0 To iIterations
                iOffset = iTextLen - (iMaxBlock * iStart)

                If iOffset > iMaxBlock Then
                    lLung = iMaxBlock
                Else
                    lLung = iTextLen - (iMaxBlock * iStart)
                End If

                ' Reached only when the input length is zero or an exact multiple of iMaxBlock,
                ' where the extra final pass has nothing left to take.
                If lLung = 0 Then
                    Exit For
                End If

                ReDim objTemp(lLung - 1)

                Buffer.BlockCopy(bytesPlainTextData, iMaxBlock * iStart, objTemp, 0, objTemp.Length)
                ' False selects PKCS#1 v1.5 padding, matching the 11-byte allowance; every result
                ' is exactly the key length in bytes whatever the chunk size, which the decrypt
                ' functions rely on to split the text again.
                objRsaResult = objRsa.Encrypt(objTemp, False)

                If bBase64 = True Then
                    ' Blocks are joined with no separator; a 128-byte block always encodes to 172
                    ' characters, so the decrypt side can cut them apart by length alone.
                    sbCipherText.Append(Convert.ToBase64String(objRsaResult))
                Else
                    Dim iTemp As Integer
                    ' The array grows by one ciphertext block per pass and the loop below fills
                    ' its last objRsaResult.Length bytes; in this mode the function returns an
                    ' empty string and the result lives only in arByteResult.
                    ReDim Preserve arByteResult(objRsaResult.Length * (iStart + 1) - 1)

                    For iTemp = 0 To objRsaResult.Length - 1
                        arByteResult(arByteResult.Length + iTemp - objRsaResult.Length) = objRsaResult(iTemp)
                    Next iTemp

                End If
            Next

            Return sbCipherText.ToString()

        Catch eError As Exception
            Throw eError
        End Try
    End Function

    '-----------------------Cripta dati binari, utilizzando RSA.-----------------------
    Private Function EncryptBinary(ByVal bytesPlainTextData As Byte(), ByVal iBitsChiavi As Integer, Optional ByVal bBase64 As Boolean = True, Optional ByRef arByteResult() As Byte = Nothing) As String
        Try
            'nello stream
            Dim strPublicKey As String = GETChiavePubblica()

            Dim objRsa As New RSACryptoServiceProvider()
            ' Same block scheme as EncryptString, but the key is the fixed XML public key from
            ' GETChiavePubblica rather than a certificate file; iBitsChiavi alone still sets the
            ' chunk size.
            objRsa.FromXmlString(strPublicKey)
            Dim iKeySize As Integer = iBitsChiavi / 8
            Dim iMaxBlock As Integer

            iMaxBlock = iKeySize - 11
            Dim iTextLen As Integer = bytesPlainTextData.Length
            Dim iIterations As Integer
            iIterations = Fix(iTextLen / iMaxBlock)

            Dim sbCipherText As StringBuilder
            sbCipherText = New StringBuilder()

            Dim iStart As Integer

            Dim iOffset As Integer

            Dim lLung As Long
            Dim objRsaResult As Byte()
            Dim objTemp As Byte()
            ReDim arByteResult(0)


            For iStart = 0 To iIterations
                iOffset = iTextLen - (iMaxBlock * iStart)

                If iOffset > iMaxBlock Then
                    lLung = iMaxBlock
                Else
                    lLung = iTextLen - (iMaxBlock * iStart)
                End If

                If lLung = 0 Then
                    Exit For
                End If

                ReDim objTemp(lLung - 1)

                Buffer.BlockCopy(bytesPlainTextData, iMaxBlock * iStart, objTemp, 0, objTemp.Length)
                objRsaResult = objRsa.Encrypt(objTemp, False)

                If bBase64 = True Then
                    sbCipherText.Append(Convert.ToBase64String(objRsaResult))
                Else
                    Dim iTemp As Integer
                    ReDim Preserve arByteResult(objRsaResult.Length * (iStart + 1) - 1)

                    For iTemp = 0 To objRsaResult.Length - 1
                        arByteResult(arByteResult.Length + iTemp - objRsaResult.Length) = objRsaResult(iTemp)
                    Next iTemp

                End If
            Next

            Return sbCipherText.ToString()

        Catch eError As Exception
            Throw eError
        End Try
    End Function

    '-----------------------Decripta un testo in Base64.-----------------------						
    Private Function DecryptString(ByVal strCipherText As String, ByVal strPrivateKey As String, ByVal iBitsChiavi As Integer) As String
        Try
            Dim arByteDecryptedData As Byte()
            Dim objListOfDecryptedBytes As ArrayList
            Dim objRsa As New RSACryptoServiceProvider()

            ' The provider built above is discarded. If the key header is not recognised, this is
            ' Nothing and the first Decrypt call throws.
            objRsa = ReadPrivateKeyFromFile(strPrivateKey)

            Dim iKeySize As Integer
            ' iKeySize is the Base64 length of one ciphertext block, 4 characters per started
            ' group of 3 bytes: 1024 bits give 128 bytes, 128 mod 3 = 2, so 42*4+4 = 172; 2048
            ' bits give 256 bytes and 85*4+4 = 344.
            If (iBitsChiavi / 8) Mod 3 <> 0 Then
                iKeySize = Fix(iBitsChiavi / 8 / 3) * 4 + 4
            Else
                iKeySize = Fix(iBitsChiavi / 8 / 3) * 4
            End If

            ' Whole blocks only: characters after the last full block are ignored, and text
            ' shorter than one block gives an empty result.
            Dim iBlocchi As Integer = CType(Fix(strCipherText.Length / iKeySize), Integer)

            objListOfDecryptedBytes = New ArrayList()
            Dim iCounter As Integer
            For iCounter = 0 To iBlocchi - 1
                arByteDecryptedData = Convert.FromBase64String(strCipherText.Substring(iKeySize * iCounter, iKeySize))
                ' Plaintext bytes from all blocks are collected first and decoded as UTF-8 only at
                ' the end, so a multi-byte character split across two encryption chunks comes back
                ' whole.
                objListOfDecryptedBytes.AddRange(objRsa.Decrypt(arByteDecryptedData, False))
            Next

            Return Encoding.UTF8.GetString(CType(objListOfDecryptedBytes.ToArray(Type.GetType("System.Byte")), Byte()))
        Catch eDecryptString As Exception
            Throw eDecryptString
        End Try
    End Function

    ''' <summary>
    ''' Same block splitting as DecryptString, but returns the raw plaintext bytes; it reverses the
    ''' Base64 output of EncryptBinary only when the PEM file holds the private key matching the
    ''' built-in public key.
    ''' </summary>
    Public Function DecryptBinary(ByVal strCipherText As String, ByVal strPrivateKey As String, ByVal iBitsChiavi As Integer) As Byte()
        Try
            Dim arByteDecryptedData As Byte()
            Dim objListOfDecryptedBytes As ArrayList
            Dim objRsa As New RSACryptoServiceProvider()

            objRsa = ReadPrivateKeyFromFile(strPrivateKey)

            Dim iKeySize As Integer
            If (iBitsChiavi / 8) Mod 3 <> 0 Then
                iKeySize = Fix(iBitsChiavi / 8 / 3) * 4 + 4
            Else
                iKeySize = Fix(iBitsChiavi / 8 / 3) * 4
            End If

            Dim iBlocchi As Integer = CType(Fix(strCipherText.Length / iKeySize), Integer)

            objListOfDecryptedBytes = New ArrayList()
            Dim iCounter As Integer
            For iCounter = 0 To iBlocchi - 1
                arByteDecryptedData = Convert.FromBase64String(strCipherText.Substring(iKeySize * iCounter, iKeySize))
                objListOfDecryptedBytes.AddRange(objRsa.Decrypt(arByteDecryptedData, False))
            Next
            ' ToArray with the Byte type builds a typed Byte() from the boxed bytes in the
            ' ArrayList, which is what lets the CType cast succeed.
            Return CType(objListOfDecryptedBytes.ToArray(Type.GetType("System.Byte")), Byte())
        Catch eDecryptString As Exception
            Throw eDecryptString
        End Try
    End Function

    '-----------------------Legge la chiave privata dal file.-----------------------
    Private Function ReadPrivateKeyFromFile(ByVal sKeyFile As String) As RSACryptoServiceProvider
        ' Keeps every line that contains neither --BEGIN nor --END (case-insensitive) and joins them
        ' into one Base64 string. Other header lines, such as those of an encrypted PEM, are kept
        ' and make the Base64 decode fail.
        Try
            Dim iFile As Integer
            Dim sPem As String
            Dim objRow As String
            Dim arByte() As Byte

            ' FreeFile returns an unused file number for the VB file functions; FileClose below
            ' releases it.
            iFile = FreeFile()
            'apri il file 'pem'
            FileOpen(iFile, sKeyFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            'ripetizione fino alla fine del file
            Do Until EOF(iFile)
                'leggine una riga
                objRow = LineInput(iFile)
                'se la riga non contiene la stringa '--BEGIN and/or --END' allora concatenala 
                If InStr(UCase(objRow), "--BEGIN") = 0 And InStr(UCase(objRow), "--END") = 0 Then
                    ' sPem starts as Nothing. If every line holds --BEGIN or --END, it stays Nothing
                    ' and FromBase64String throws.
                    sPem = sPem + objRow
                End If
            Loop
            'si chiude i file ed eventualmente si libera le risorse
            FileClose(iFile)
            'Converti dalla stringa base 64
            arByte = Convert.FromBase64String(sPem)
            'convert to PrivateKey
            Return DecodePrivateKey(arByte)

        Catch eError As Exception
            Throw eError
        End Try
    End Function

    '-----------------------Decodifica la chiave privata e restituisce la chiave-----------------------
    Private Function DecodePrivateKey(ByVal privkey As Byte()) As RSACryptoServiceProvider
        ' Parses a DER PKCS#1 RSAPrivateKey: a SEQUENCE, the version INTEGER 0, then eight
        ' INTEGERs in the order n, e, d, p, q, dp, dq, qinv. Returns Nothing on an unexpected
        ' header; any exception is rethrown.
        Dim ms As MemoryStream = New MemoryStream(privkey)
        Dim objBinaryReader = New BinaryReader(ms)
        Dim iByte As Byte = New Byte()
        Dim iTwobytes As UInt16 = 0
        Dim arByteModulus As Byte()
        Dim arByteE As Byte() = Nothing
        Dim arByteP As Byte() = Nothing
        Dim arByteQ As Byte() = Nothing
        Dim arByteDP As Byte() = Nothing
        Dim arByteDQ As Byte() = Nothing
        Dim arByteIQ As Byte() = Nothing
        Dim arByteD As Byte() = Nothing

        Dim iStep As Integer = 0

        Try

            iTwobytes = objBinaryReader.ReadUInt16()
            ' ReadUInt16 is little-endian, so &H8130 is the bytes 30 81 (SEQUENCE with a one-byte
            ' length) and &H8230 is 30 82 (two-byte length); the length itself is read and dropped
            ' because parsing simply continues inside the sequence.
            If (iTwobytes = &H8130) Then
                objBinaryReader.ReadByte() 'Il numero succ ai 2 byte e' byte,quindi leggilo.
            ElseIf (iTwobytes = &H8230) Then
                objBinaryReader.ReadInt16() 'Il numero succ ai 2 byte e' int16,quindi leggilo.
            Else
                Return Nothing
            End If

            iTwobytes = objBinaryReader.ReadUInt16()
            ' &H102 is the bytes 02 01, an INTEGER one byte long, whose single value byte read
            ' next must be 0.
            If (iTwobytes <> &H102) Then 'versione deve essere 0x102 
                Return Nothing
            End If

            iByte = objBinaryReader.ReadByte()
            If (iByte <> &H0) Then
                Return Nothing
            End If

            'read the actual key components
            iStep = GetIntegerSize(objBinaryReader)
            ' Each GetIntegerSize call leaves the reader on the first significant byte of a
            ' component, so ReadBytes takes exactly that component; the eight reads must keep this
            ' order.
            arByteModulus = objBinaryReader.ReadBytes(iStep)

            iStep = GetIntegerSize(objBinaryReader)
            arByteE = objBinaryReader.ReadBytes(iStep)

            iStep = GetIntegerSize(objBinaryReader)
            arByteD = objBinaryReader.ReadBytes(iStep)

            iStep = GetIntegerSize(objBinaryReader)
            arByteP = objBinaryReader.ReadBytes(iStep)

            iStep = GetIntegerSize(objBinaryReader)
            arByteQ = objBinaryReader.ReadBytes(iStep)

            iStep = GetIntegerSize(objBinaryReader)
            arByteDP = objBinaryReader.ReadBytes(iStep)

            iStep = GetIntegerSize(objBinaryReader)
            arByteDQ = objBinaryReader.ReadBytes(iStep)

            iStep = GetIntegerSize(objBinaryReader)
            arByteIQ = objBinaryReader.ReadBytes(iStep)

            ' Create RSACryptoServiceProvider instance and initialize with private key
            Dim objCp As CspParameters = New CspParameters()
            ' The key container goes in the machine-level key store instead of the current user's.
            objCp.Flags = CspProviderFlags.UseMachineKeyStore

            Dim objRsa As RSACryptoServiceProvider = New RSACryptoServiceProvider(1024, objCp)
            Dim rsaKeyInfo As RSAParameters = New RSAParameters()

            ' GetIntegerSize has already stripped leading zero bytes from each component. D is
            ' padded back to the modulus length and the others to half of it, as ImportParameters
            ' requires.
            rsaKeyInfo.Modulus = arByteModulus
            rsaKeyInfo.Exponent = arByteE
            rsaKeyInfo.D = AllineaLunghezza(arByteD, arByteModulus.Length)
            ' (n+1)\2 rounds half the modulus length up; with a 128-byte modulus a 63-byte P comes
            ' back as 64 bytes.
            rsaKeyInfo.P = AllineaLunghezza(arByteP, (arByteModulus.Length + 1) \ 2)
            rsaKeyInfo.Q = AllineaLunghezza(arByteQ, (arByteModulus.Length + 1) \ 2)
            rsaKeyInfo.DP = AllineaLunghezza(arByteDP, (arByteModulus.Length + 1) \ 2)
            rsaKeyInfo.DQ = AllineaLunghezza(arByteDQ, (arByteModulus.Length + 1) \ 2)
            rsaKeyInfo.InverseQ = AllineaLunghezza(arByteIQ, (arByteModulus.Length + 1) \ 2)

            objRsa.ImportParameters(rsaKeyInfo)

            Return objRsa

        Catch eError As Exception
            Throw eError
        Finally
            ' Runs on every exit, including the Return Nothing paths; closing the reader also
            ' closes the MemoryStream.
            objBinaryReader.Close()
        End Try
    End Function

    '-----------------------Calcola l'hash MD5 di una stringa-----------------------
    Private Function MD5CalcString(ByVal strData As String) As String
        Try
            Dim arByteHash As Byte()
            Dim arByteInput As Byte()
            Dim objMD5 As New MD5CryptoServiceProvider()
            ' The string is hashed as its UTF-8 bytes and returned as 32 lowercase hex characters.
            arByteInput = Encoding.UTF8.GetBytes(strData)
            arByteHash = objMD5.ComputeHash(arByteInput)
            objMD5 = Nothing

            Return ByteArrayToString(arByteHash)
        Catch eError As Exception
            Throw eError
        End Try
    End Function

    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Try
            Dim sbOutput As New System.Text.StringBuilder(arrInput.Length)
            Dim iCount As Integer
            For iCount = 0 To arrInput.Length - 1
                ' X2 gives two zero-padded uppercase hex digits per byte (10 becomes "0A"), and
                ' ToLower below makes the whole string lowercase ("0a").
                sbOutput.Append(arrInput(iCount).ToString("X2"))
            Next
            Return sbOutput.ToString().ToLower()
        Catch eError As Exception
            Throw eError
        End Try
    End Function

    ''' <summary>
    ''' In Base64 mode writes sCryptString as fixed-width lines after an optional header; otherwise
    ''' writes arResultByte as raw bytes, and sCryptString, iLineLenght and sFirstLine are not used.
    ''' </summary>
    Public Sub ScriviFileCriptato(ByVal sNomeFile As String, ByVal iLineLenght As Integer, ByVal sCryptString As Text.StringBuilder _
    , Optional ByVal arResultByte As Byte() = Nothing, Optional ByVal bBase64 As Boolean = True, Optional ByVal sFirstLine As String = "")
        Try
            If bBase64 = True Then 'Scrivi nel file una riga col un TESTO
                Dim iFile As Integer
                Dim iStart As Integer
                Dim sBase64Text As String

                iFile = FreeFile()
                ' The header is cut before the file is opened, so a short one throws with no file
                ' left open.
                If sFirstLine <> "" Then sFirstLine = sFirstLine.Substring(0, iLineLenght)
                ' OpenMode.Output creates the file or empties an existing one.
                FileOpen(iFile, sNomeFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

                'Scrivi l'intestazione
                If sFirstLine <> "" Then PrintLine(iFile, sFirstLine)


                ' Each data line is a leading space plus iLineLenght-1 characters, as wide as the
                ' header. Example with 80 and 200 characters: lines start at 0, 79 and 158; the
                ' last holds 42 characters plus 37 '#' and is written with Print, so the file ends
                ' without a line break.
                iLineLenght -= 1
                sBase64Text = sCryptString.ToString

                For iStart = 0 To sBase64Text.Length - 1 Step iLineLenght
                    ' When the text length is an exact multiple of the step, every line is full,
                    ' none is padded and the last one ends with a line break.
                    If sBase64Text.Length - iStart >= iLineLenght Then
                        PrintLine(iFile, " " & sBase64Text.Substring(iStart, iLineLenght))
                    Else
                        Print(iFile, " " & sBase64Text.Substring(iStart).PadRight(iLineLenght, CType("#", Char)))
                        Exit For
                    End If
                Next

                FileClose(iFile)

            Else
                Dim fsCripteredFile As FileStream
                Dim objBinaryWriter As BinaryWriter

                'Create an encrypted file
                fsCripteredFile = File.Create(sNomeFile)
                Try
                    objBinaryWriter = New BinaryWriter(fsCripteredFile)

                    ' Write(Byte()) writes just the bytes, with no length prefix.
                    objBinaryWriter.Write(arResultByte)
                    objBinaryWriter.Close()
                Finally
                    fsCripteredFile.Close()
                End Try
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '-----------------------Riporta un componente alla lunghezza richiesta con zeri in testa-----------------------
    Private Function AllineaLunghezza(ByVal arByte As Byte(), ByVal iLunghezza As Integer) As Byte()
        ' Equal or longer arrays are returned unchanged; shorter ones are copied right-aligned
        ' into a zero-filled array, so 127 bytes into 128 gain one leading 00.
        If arByte.Length >= iLunghezza Then Return arByte
        Dim arByteAllineato(iLunghezza - 1) As Byte
        Array.Copy(arByte, 0, arByteAllineato, iLunghezza - arByte.Length, arByte.Length)
        Return arByteAllineato
    End Function

    '-----------------------Calcola l'intero in byte-----------------------
    Private Function GetIntegerSize(ByVal binr As BinaryReader) As Integer
        Dim bTmp As Byte = 0
        Dim iLow As Integer
        Dim iHi As Integer
        Dim iCount As Integer

        bTmp = binr.ReadByte()
        ' On any other tag it returns 0 with that byte already consumed, so the caller reads an
        ' empty component and carries on from the next byte.
        If (bTmp <> &H2) Then
            Return 0
        End If

        bTmp = binr.ReadByte()
        ' DER length: &H81 means the next byte holds the length, &H82 the next two bytes high then
        ' low, and any other value is the length itself.
        If (bTmp = &H81) Then
            iCount = binr.ReadByte()
        ElseIf (bTmp = &H82) Then
            iHi = binr.ReadByte()
            iLow = binr.ReadByte()

            Dim bTemp(3) As Byte
            ' Bytes are placed low first because BitConverter reads little-endian on little-endian
            ' machines: hi 01 and low 01 give 257.
            bTemp(0) = iLow
            bTemp(1) = iHi
            bTemp(2) = &H0
            bTemp(3) = &H0
            iCount = BitConverter.ToInt32(bTemp, 0)
        Else
            iCount = CType(bTmp, Integer)
        End If

        ' Leading 00 bytes are dropped from the count; the loop also consumes the first non-zero
        ' byte, which the Seek steps back over. Example: 02 81 81 00 then 128 bytes returns 128
        ' with the reader on the first of those bytes.
        Do While binr.ReadByte() = 0
            iCount = iCount - 1
        Loop

        binr.BaseStream.Seek(-1, SeekOrigin.Current)

        Return iCount
    End Function

    Private Function GETChiavePubblica() As String
        Try
            ' A fixed public key, modulus and exponent only, in the XML form FromXmlString reads;
            ' it is the key EncryptBinary uses.
            Dim sChiavePubblica As String = "<RSAKeyValue><Modulus>uvyIx6G1cbtXZ6/pUWYQoi0NWEJ4pXw4u2pxnFCk61yrkF30isQjJsd3UtFlL85pY2xdu5SQIcFlmbPn9ZY0goJZd54IO56IpHPi3qP19qAGakzOiPaZWVHkgpt1Hoz5Q9NAI/VcJUAuVZBGEW1LrjX/IejwB3vlvZ9MH+WOElU=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

            Return sChiavePubblica
        Catch eError As Exception
            Throw eError
        End Try
    End Function
End Class
