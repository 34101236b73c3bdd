Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Public Class Crypto

    Public Shared Sub Encryption(ByVal fileName As String, ByVal key As String)

        ' The whole source file is read from the temporary folder into one array sized to the
        ' file's length, so the file is held entirely in memory before encryption.
        Dim enc_file As New FileStream(MainForm.TempFolderPath & "\" & fileName, FileMode.Open, FileAccess.Read)
        Dim enc_bytes(enc_file.Length - 1) As Byte
        enc_file.Read(enc_bytes, 0, enc_bytes.Length)
        enc_file.Close()

        Dim RjKey() As Byte
        Dim enc_rj As RijndaelManaged
        enc_rj = New RijndaelManaged
        RjKey = UTF8Encoding.UTF8.GetBytes(key)
        ' Key and IV both come from the same UTF-8 bytes of the key string, sized to
        ' RijndaelManaged's default 32-byte key and 16-byte IV. Decryption derives them
        ' identically, so only the same key string recovers the file.
        enc_rj.Key = ResizeBytesArray(RjKey, enc_rj.Key.Length)
        enc_rj.IV = ResizeBytesArray(RjKey, enc_rj.IV.Length)

        ' Ciphertext goes to the local application folder under the same file name, replacing any
        ' file already there.
        Dim encFile As New FileStream(MainForm.LocalAppFolderPath & "\" & fileName, FileMode.Create, FileAccess.Write)
        Dim enc As ICryptoTransform = enc_rj.CreateEncryptor()
        Dim encStream As New CryptoStream(encFile, enc, CryptoStreamMode.Write)
        encStream.Write(enc_bytes, 0, enc_bytes.Length)
        ' Closing the CryptoStream writes the final padded block, so it must happen before the
        ' underlying file stream is closed.
        encStream.Close()
        encFile.Close()

    End Sub

    Public Shared Sub Decryption(ByVal decFolderPath As String, ByVal fileName As String, ByVal key As String)

        Dim dec_rj As RijndaelManaged
        Dim RjKey() As Byte
        dec_rj = New RijndaelManaged
        RjKey = UTF8Encoding.UTF8.GetBytes(key)
        dec_rj.Key = ResizeBytesArray(RjKey, dec_rj.Key.Length)
        dec_rj.IV = ResizeBytesArray(RjKey, dec_rj.IV.Length)
        
        ' Reverses Encryption: it reads ciphertext from the given folder and writes plaintext
        ' under the same name into the temporary folder.
        Dim encFile As New FileStream(decFolderPath & "\" & fileName, FileMode.Open, FileAccess.Read)
        Dim dec As ICryptoTransform = dec_rj.CreateDecryptor()
        Dim encStream As New CryptoStream(encFile, dec, CryptoStreamMode.Read)
        Dim decFile As New FileStream(MainForm.TempFolderPath & "\" & fileName, FileMode.Create, FileAccess.Write)
        Dim decBuff(255) As Byte
        Dim decSize As Integer
        Do
            ' Read returns 0 only at the end of the decrypted data, which ends the loop; each
            ' chunk is written with its actual size.
            decSize = encStream.Read(decBuff, 0, decBuff.Length)
            If decSize > 0 Then decFile.Write(decBuff, 0, decSize)
        Loop While decSize > 0
        encStream.Close()
        encFile.Close()
        decFile.Close()

    End Sub

    ''' <summary>
    ''' Fits the key bytes to newSize. Shorter or equal input is copied and zero-padded, and longer
    ''' input is folded by XORing byte i into position i mod newSize. For example, 20 bytes into 16
    ''' leaves bytes 16-19 XORed over positions 0-3.
    ''' </summary>
    Private Shared Function ResizeBytesArray(ByVal bytes() As Byte, ByVal newSize As Integer) As Byte()

        Dim newBytes(newSize - 1) As Byte
        Dim bytesIdx As Integer
        Dim newBytesIdx As Integer
        If bytes.Length <= newSize Then
            For bytesIdx = 0 To bytes.Length - 1
                newBytes(bytesIdx) = bytes(bytesIdx)
            Next
        Else
            newBytesIdx = 0
            For bytesIdx = 0 To bytes.Length - 1
                newBytes(newBytesIdx) = newBytes(newBytesIdx) Xor bytes(bytesIdx)
                newBytesIdx += 1
                If (newBytesIdx >= newBytes.Length) Then newBytesIdx = 0
            Next
        End If
        Return newBytes

    End Function

End Class
