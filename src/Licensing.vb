Imports System.IO

''' <summary>
''' The licence in force: %APPDATA%\ZALMETIX\WaterMark.lic, encrypted, holding this machine's
''' fingerprint, "|", and the expiry date as year/month/day.
''' </summary>
Public Class Licensing
    Public Shared ActiveLic As Boolean

    Public Shared Sub CheckL()
        ActiveLic = False
        Dim licFile As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic"
        Dim plainFile As String = Path.GetTempFileName()
        Try
            Encryption.EncryptOrDecryptFile(licFile, plainFile, Encryption.CreateKey("WM007"), Encryption.CreateIV("WM007"), Encryption.CryptoAction.ActionDecrypt)
            Dim parts() As String = File.ReadAllText(plainFile).Trim().Split("|"c)
            Dim ymd() As String = parts(1).Split("/"c)
            Dim expiry As New Date(CInt(ymd(0)), CInt(ymd(1)), CInt(ymd(2)))
            If parts(0) = FingerPrint.Value() AndAlso expiry >= Date.Today Then
                SharedParams.ExpireDateYear = expiry.Year
                SharedParams.ExpireDateMonth = expiry.Month
                SharedParams.ExpireDateDay = expiry.Day
                ActiveLic = True
            End If
        Catch ex As Exception
            ' A missing or unreadable licence leaves the add-in unlicensed.
        Finally
            File.Delete(plainFile)
        End Try
    End Sub
End Class
