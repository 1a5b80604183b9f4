Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' The symmetric cipher of licence requests and licences, and the pixel swap that scrambles a
''' request's QR code.
''' </summary>
Public Class Encryption
    Public Enum CryptoAction
        ActionEncrypt = 1
        ActionDecrypt = 2
    End Enum

    ''' <summary>The 256-bit AES key of a passphrase.</summary>
    Public Shared Function CreateKey(passphrase As String) As Byte()
        Using sha As SHA256 = SHA256.Create()
            Return sha.ComputeHash(Encoding.UTF8.GetBytes(passphrase))
        End Using
    End Function

    ''' <summary>The 128-bit AES IV of a passphrase.</summary>
    Public Shared Function CreateIV(passphrase As String) As Byte()
        Using md5 As MD5 = MD5.Create()
            Return md5.ComputeHash(Encoding.UTF8.GetBytes(passphrase))
        End Using
    End Function

    Public Shared Sub EncryptOrDecryptFile(inputPath As String, outputPath As String, key As Byte(), iv As Byte(), direction As CryptoAction)
        Using aes As Aes = Aes.Create()
            Dim transform As ICryptoTransform = If(direction = CryptoAction.ActionEncrypt, aes.CreateEncryptor(key, iv), aes.CreateDecryptor(key, iv))
            Dim data As Byte() = File.ReadAllBytes(inputPath)
            Using output As New MemoryStream()
                Using crypto As New CryptoStream(output, transform, CryptoStreamMode.Write)
                    crypto.Write(data, 0, data.Length)
                End Using
                File.WriteAllBytes(outputPath, output.ToArray())
            End Using
        End Using
    End Sub

    ''' <summary>Swaps two pixels of bmp, each given by its index in row order.</summary>
    Public Shared Sub swap(bmp As Bitmap, pos1 As Integer, pos2 As Integer)
        Dim x1 As Integer = pos1 Mod bmp.Width, y1 As Integer = pos1 \ bmp.Width
        Dim x2 As Integer = pos2 Mod bmp.Width, y2 As Integer = pos2 \ bmp.Width
        Dim pixel As Color = bmp.GetPixel(x1, y1)
        bmp.SetPixel(x1, y1, bmp.GetPixel(x2, y2))
        bmp.SetPixel(x2, y2, pixel)
    End Sub
End Class
