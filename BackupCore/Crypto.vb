Imports System.Security.Cryptography
Imports System.IO
Imports System

Module Crypto
#Region "Enumerations"
    Private Enum CryptoAction
        ActionEncrypt = 1
        ActionDecrypt = 2
    End Enum
#End Region

#Region "Global Variables"
    Private strFileToEncrypt As String
    Private strFileToDecrypt As String
    Private strOutputEncrypt As String
    Private strOutputDecrypt As String
    Private fsInput As System.IO.FileStream
    Private fsOutput As System.IO.FileStream
#End Region

#Region "Functions and Subs"
    Private Function CreateIV(ByVal strPassword As String) As Byte()
        'Purpose:   Creates an Initialization Vector (IV) based 
        '           on a text string that is supplied to the routine.
        '           The IV is the same for identical passwords. It does not have to be secret.

        Dim bytFromPassword() As Byte
        Dim arrCharPassword() As Char = strPassword.ToCharArray
        ReDim bytFromPassword(arrCharPassword.GetUpperBound(0))
        For i As Integer = 0 To arrCharPassword.GetUpperBound(0)
            bytFromPassword(i) = CByte(Asc(arrCharPassword(i)))
        Next
        Dim shaObject As New SHA512Managed
        Dim bytDigest As Byte() = shaObject.ComputeHash(bytFromPassword)
        Dim bytResult(15) As Byte
        For i As Integer = 32 To 47

            bytResult(i - 32) = bytDigest(i)

        Next
        Return bytResult
    End Function
    Private Function CreateKey(ByVal strPassword As String) As Byte()
        'Purpose:   Creates a Symmetric (secret) key based 
        '           on a text string that is supplied to the routine.
        '           The key is the same for identical passwords.

        Dim bytFromPassword() As Byte
        Dim arrCharPassword() As Char = strPassword.ToCharArray
        ReDim bytFromPassword(arrCharPassword.GetUpperBound(0))
        For i As Integer = 0 To arrCharPassword.GetUpperBound(0)
            bytFromPassword(i) = CByte(Asc(arrCharPassword(i)))
        Next
        Dim shaObject As New SHA512Managed
        Dim bytDigest() As Byte = shaObject.ComputeHash(bytFromPassword)
        Dim bytResult(31) As Byte
        For i As Integer = 0 To 31

            bytResult(i) = bytDigest(i)

        Next
        Return bytResult
    End Function

    Public Sub CryptFile(ByVal Filename As String, ByVal Password As String, ByVal Origin As String, ByVal Destination As String)
        Dim s1 As System.IO.FileStream = Nothing, s2 As System.IO.FileStream = Nothing
        Try
            Dim myCipher As New RijndaelManaged
            Dim cryptoStream As CryptoStream
            Dim ICryptoTransform As ICryptoTransform
            myCipher.Key = CreateKey(Password)
            myCipher.IV = CreateIV(Password)
            ICryptoTransform = myCipher.CreateEncryptor(myCipher.Key, myCipher.IV)
            s1 = New System.IO.FileStream(Origin & "\" & Filename, FileMode.Open, FileAccess.Read)
            s2 = New System.IO.FileStream(Destination & "\" & Filename & ".enc", FileMode.Create, FileAccess.Write)
            cryptoStream = New CryptoStream(s2, ICryptoTransform, CryptoStreamMode.Write)
            Dim bytIn(CInt(s1.Length - 1)) As Byte
            s1.Read(bytIn, 0, bytIn.Length)
            cryptoStream.Write(bytIn, 0, bytIn.Length)
            cryptoStream.Close()
            s1.Close()
            s2.Close()
            IO.File.SetLastWriteTime(Destination & "\" & Filename & ".enc", IO.File.GetLastWriteTime(Origin & "\" & Filename))
            IO.File.SetCreationTime(Destination & "\" & Filename & ".enc", IO.File.GetCreationTime(Origin & "\" & Filename))
            IO.File.SetLastAccessTime(Destination & "\" & Filename & ".enc", IO.File.GetLastAccessTime(Origin & "\" & Filename))
            IO.File.SetAccessControl(Destination & "\" & Filename & ".enc", IO.File.GetAccessControl(Origin & "\" & Filename))
            IO.File.SetAttributes(Destination & "\" & Filename & ".enc", IO.File.GetAttributes(Origin & "\" & Filename))
            IO.File.SetLastAccessTimeUtc(Destination & "\" & Filename & ".enc", IO.File.GetLastAccessTimeUtc(Origin & "\" & Filename))
        Catch ex As Exception
            If s1 IsNot Nothing Then s1.Close()
            If s2 IsNot Nothing Then s2.Close()
            MsgBox(ex.Message)
        End Try
        Console.ReadLine()

    End Sub

    Public Sub DeCryptFile(ByVal Filename As String, ByVal Password As String, ByVal Origin As String, ByVal Destination As String)
        Dim s1 As System.IO.FileStream = Nothing, s2 As System.IO.FileStream = Nothing
        Try
            Dim myCipher As New RijndaelManaged
            Dim cryptoStream As CryptoStream
            Dim ICryptoTransform As ICryptoTransform
            Dim OutPutFilename As String = Filename.Replace(Path.GetExtension(Filename), "")
            myCipher.Key = CreateKey(Password)
            myCipher.IV = CreateIV(Password)
            ICryptoTransform = myCipher.CreateDecryptor(myCipher.Key, myCipher.IV)
            s1 = New System.IO.FileStream(Destination & "\" & Filename, FileMode.Open, FileAccess.Read)
            s2 = New System.IO.FileStream(Origin & "\" & OutPutFilename, FileMode.Create, FileAccess.Write)
            cryptoStream = New CryptoStream(s2, ICryptoTransform, CryptoStreamMode.Write)
            Dim bytIn(CInt(s1.Length - 1)) As Byte
            s1.Read(bytIn, 0, bytIn.Length)
            cryptoStream.Write(bytIn, 0, bytIn.Length)
            cryptoStream.Close()
            s1.Close()
            s2.Close()
            IO.File.SetLastWriteTime(Origin & "\" & OutPutFilename, IO.File.GetLastWriteTime(Destination & "\" & Filename))
            IO.File.SetCreationTime(Origin & "\" & OutPutFilename, IO.File.GetCreationTime(Destination & "\" & Filename))
            IO.File.SetLastAccessTime(Origin & "\" & OutPutFilename, IO.File.GetLastAccessTime(Destination & "\" & Filename))
            IO.File.SetAccessControl(Origin & "\" & OutPutFilename, IO.File.GetAccessControl(Destination & "\" & Filename))
            IO.File.SetAttributes(Origin & "\" & OutPutFilename, IO.File.GetAttributes(Destination & "\" & Filename))
            IO.File.SetLastAccessTimeUtc(Origin & "\" & OutPutFilename, IO.File.GetLastAccessTimeUtc(Destination & "\" & Filename))
        Catch ex As Exception
            If s1 IsNot Nothing Then s1.Close()
            If s2 IsNot Nothing Then s2.Close()
            MsgBox(ex.Message)
        End Try
        Console.ReadLine()
    End Sub

    Public Sub NoPasskeyCryptFile(ByVal Origin As String, ByVal Destination As String)
        Dim strFilename As String = Path.GetFileName(Origin)
        EncryptOrDecryptFile(Origin, Destination, CreateKey(strFilename), CreateIV(strFilename), CryptoAction.ActionEncrypt)
    End Sub

    Public Sub NoPasskeyDeCryptFile(ByVal Origin As String, ByVal Destination As String)
        Dim strFilename As String = Path.GetFileName(Origin).Replace(".enc", "")
        EncryptOrDecryptFile(Origin, Destination, CreateKey(strFilename), CreateIV(strFilename), CryptoAction.ActionDecrypt)
    End Sub
    Public Sub SoftCryptFile(ByVal Filename As String)

        File.Encrypt(Filename)

    End Sub
    Public Sub SoftDeCryptFile(ByVal Filename As String)
        File.Decrypt(Filename)
    End Sub

    Private Sub EncryptOrDecryptFile(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal bytKey() As Byte, ByVal bytIV() As Byte, ByVal Direction As CryptoAction)
        'Purpose:   Encrypts or decrypts a file using the supplied key and IV.
        'Inputs:    strInputFile:   name of the file to be encrypted/decrypted
        '           strOutputFile:  name of the output file.
        '           bytKey:         secret key - must be 32 bytes (256 bits).
        '           bytIV:          Initialization Vector - must be 16 bytes (128 bits).
        '           Direction:      CryptoAction.ActionEncrypt to encrypt 
        '                           CryptoAction.ActionDecrypt to decrypt
        'Outputs:   the input file is encrypted/decrypted and an output file is created.

        Try
            If Direction = CryptoAction.ActionEncrypt Then
                strOutputFile = strOutputFile & ".enc"
            Else
                strOutputFile = strOutputFile.Replace(".enc", "")
            End If
            fsOutput = Nothing
            fsInput = New System.IO.FileStream(strInputFile, System.IO.FileMode.Open, FileAccess.Read)
            fsOutput = New System.IO.FileStream(strOutputFile, FileMode.OpenOrCreate, FileAccess.Write)
            fsOutput.SetLength(0)

            'Create variables to help with read and write.
            Dim bytBuffer(4096) As Byte 'This is intermediate storage for the encryption.
            Dim lngBytesProcessed As Long = 0 'Running count of bytes processed.
            Dim lngFileLength As Long = fsInput.Length 'The input file length.
            Dim intBytesInCurrentBlock As Integer 'Current bytes being processed.

            'Dimension the encryption and cryptostream variables
            Dim cryptoStream As CryptoStream
            Dim rijndaelAlg As RijndaelManaged
            rijndaelAlg = New RijndaelManaged()

            'Direction is a parameter of type CryptoAction
            'that selects the encryption/decryption function.
            Select Case Direction
                Case CryptoAction.ActionEncrypt
                    cryptoStream = New CryptoStream(fsOutput, rijndaelAlg.CreateEncryptor(bytKey, bytIV), CryptoStreamMode.Write)
                Case CryptoAction.ActionDecrypt
                    cryptoStream = New CryptoStream(fsOutput, rijndaelAlg.CreateDecryptor(bytKey, bytIV), CryptoStreamMode.Write)
            End Select


            While lngBytesProcessed < lngFileLength
                'Read a block from the input stream (4096 chunks)
                intBytesInCurrentBlock = fsInput.Read(bytBuffer, 0, 4096)
                'Encrypt that block to the output stream.
                cryptoStream.Write(bytBuffer, 0, intBytesInCurrentBlock)
                'Increment the number of processed bytes.
                lngBytesProcessed = lngBytesProcessed + intBytesInCurrentBlock
            End While

            'Flush and close the CryptoStream
            cryptoStream.Close()
            'Close the input and output files
            fsInput.Close()
            fsOutput.Close()
            File.SetLastWriteTime(strOutputFile, File.GetLastWriteTime(strInputFile))
            File.SetCreationTime(strOutputFile, File.GetCreationTime(strInputFile))
            File.SetLastAccessTime(strOutputFile, File.GetLastAccessTime(strInputFile))
            File.SetAccessControl(strOutputFile, IO.File.GetAccessControl(strInputFile))
            File.SetAttributes(strOutputFile, IO.File.GetAttributes(strInputFile))
            File.SetLastAccessTimeUtc(strOutputFile, IO.File.GetLastAccessTimeUtc(strInputFile))
        Catch When Err.Number = 53
            MsgBox("Please check to make sure the path and filename " & _
            "are correct and if the file exists.", MsgBoxStyle.Exclamation, "Invalid Path or Filename")
        Catch ex As Exception
            If fsInput IsNot Nothing Then fsInput.Close()
            ' An output written through is kept when only its times, rights or attributes could
            ' not be copied. Otherwise the partial output is removed and the caller told.
            If fsOutput IsNot Nothing AndAlso Not fsOutput.CanWrite Then Exit Sub
            If fsOutput IsNot Nothing Then fsOutput.Close() : File.Delete(strOutputFile)
            Throw
        End Try
    End Sub
#End Region
End Module
