' Shows a Revit licensing dialog at construction and acts on the command link the user picks.
' Before showing it, the constructor makes sure the per-user data folder exists. It then runs
' Licensing.CheckL and turns Licensing.ActiveLic and the SharedParams expiry parts into two status
' strings. Requesting a license renders a QR code of the machine fingerprint and today's date,
' scrambles its pixels with a seeded shuffle, saves it as PNG and encrypts that PNG into the
' chosen request file. Importing copies the chosen file over the stored license, then reruns the
' check and reports the new status.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Drawing
Imports System.Windows.Forms
Imports ZXing
Imports ZXing.QrCode
Imports Autodesk.Revit.UI

Public Class Licensor
    ''' <summary>
    ''' The key and IV both come from the same passphrase, and here they are used only to encrypt
    ''' the request file.
    ''' </summary>
    Dim bytKey() As Byte = Encryption.CreateKey("YOUR_LICENSE_PASSPHRASE")
    Dim bytIV() As Byte = Encryption.CreateIV("YOUR_LICENSE_PASSPHRASE")
    ''' <summary>
    ''' Display text for the status and expiry, refilled from the latest check before each dialog is
    ''' shown.
    ''' </summary>
    Dim lblLicStat, lblLicDets As String
    Sub New()
        SharedParams.licReqCloseme = True
        ' An import copies the license into this folder, so the folder is created up front.
        If Not My.Computer.FileSystem.DirectoryExists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX") Then
            My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX")
        End If
        Licensing.CheckL()
        If Licensing.ActiveLic = True Then
            lblLicStat = "License Active!"
            lblLicDets = "Expires: " & SharedParams.ExpireDateYear & "/" & SharedParams.ExpireDateMonth & "/" & SharedParams.ExpireDateDay
        Else
            lblLicStat = "No Active License"
            lblLicDets = "Expires: N/A"
        End If

        Dim sfd As New SaveFileDialog
        Dim ofd As New OpenFileDialog
        Dim mainDialog As TaskDialog = New TaskDialog("Licensing & Info")
        mainDialog.MainInstruction = "Your current license: " & lblLicStat & vbCrLf
        mainDialog.MainContent = "License Expires: " & lblLicDets
        mainDialog.AddCommandLink(TaskDialogCommandLinkId.CommandLink1, "Request a license")
        mainDialog.AddCommandLink(TaskDialogCommandLinkId.CommandLink2, "Import a license")
        mainDialog.AddCommandLink(TaskDialogCommandLinkId.CommandLink3, "Launch Help")
        mainDialog.CommonButtons = TaskDialogCommonButtons.Close
        mainDialog.DefaultButton = TaskDialogResult.Close
        mainDialog.FooterText = "http://zalmetix.example"

        Dim mainDialogResult As TaskDialogResult = mainDialog.Show()

        If TaskDialogResult.CommandLink1 = mainDialogResult Then
            Dim bmp As Bitmap = GenerateQRCode()
            ' count is the last pixel index. For a 200×200 bitmap it is 39999, and swaped then
            ' holds one flag per pixel, 40000 in all.
            Dim count As Integer = (bmp.Width * bmp.Height) - 1
            Dim swaped(count) As Boolean
            Dim pos1 As Integer
            Dim pos2 As Integer
            ' The fixed seed makes rand yield the same sequence on every run, so a bitmap of a
            ' given size always gets the same pairing.
            Dim rand As New Random(666)
            pos1 = 0
            ' pos1 walks forward through positions not yet used. For each one, an unused pos2 is
            ' drawn and the pair is handed to Encryption.swap. Both are then marked, so neither is
            ' picked again.
            While pos1 < count
                Do
                    pos2 = rand.Next(0, count)
                Loop While swaped(pos2)
                Encryption.swap(bmp, pos1, pos2)
                swaped(pos1) = True
                swaped(pos2) = True
                ' Skips positions already marked as an earlier pos2 partner and stops at count.
                Do
                    pos1 = pos1 + 1
                Loop While pos1 < count AndAlso swaped(pos1)
            End While
            sfd.Filter = "ZALMETIX License|WaterMark.licreq"
            sfd.FileName = "WaterMark.licreq"
            If sfd.ShowDialog <> DialogResult.Cancel Then

                ' The PNG is written to a temporary name beside the chosen file, encrypted into
                ' the chosen file, and then deleted.
                bmp.Save(sfd.FileName.Replace(".licreq", "._licreq"), Imaging.ImageFormat.Png)

                Encryption.EncryptOrDecryptFile(sfd.FileName.Replace(".licreq", "._licreq"),
                                    sfd.FileName,
                                    bytKey, bytIV,
                                    Encryption.CryptoAction.ActionEncrypt)
                My.Computer.FileSystem.DeleteFile(sfd.FileName.Replace(".licreq", "._licreq"))

                MsgBox("Email license request file to licensing@zalmetix.example", MsgBoxStyle.Information, "ZALMETIX")
                ' The /select switch opens Explorer with the new request file highlighted.
                Process.Start("Explorer.exe", String.Format("/select,{0}", sfd.FileName))

            End If

        ElseIf TaskDialogResult.CommandLink2 = mainDialogResult Then

            ofd.FileName = ""
            ofd.Filter = "ZALMETIX License (WaterMark.lic)|WaterMark.lic|" &
                "All files (*.*)|*.*"

            If ofd.ShowDialog <> DialogResult.Cancel Then 'test for empty selection
                Try
                    ' CopyFile does not overwrite an existing target by default, so any previous
                    ' license is deleted first.
                    If My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic") Then My.Computer.FileSystem.DeleteFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic")
                    My.Computer.FileSystem.CopyFile(ofd.FileName, Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic")
                Catch ex As Exception
                    MsgBox("An error has occured, please report to licensing@zalmetix.example" & vbNewLine & ex.ToString, MsgBoxStyle.Critical, "ZALMETIX")
                End Try

                ' This runs even if the copy threw, so the dialog reports the license state after
                ' the attempt.
                Licensing.CheckL()
                If Licensing.ActiveLic = True Then
                    lblLicStat = "License Active!"
                    lblLicDets = "Expires: " & SharedParams.ExpireDateYear & "/" & SharedParams.ExpireDateMonth & "/" & SharedParams.ExpireDateDay
                Else
                    lblLicStat = "No Active License"
                    lblLicDets = "Expires: N/A"
                End If
                Dim mainDialog1 As TaskDialog = New TaskDialog("ZALMETIX WaterMark")
                mainDialog1.MainInstruction = "License Status: " & lblLicStat
                mainDialog1.MainContent = "License " & lblLicDets
                mainDialog1.CommonButtons = TaskDialogCommonButtons.Close
                mainDialog1.DefaultButton = TaskDialogResult.Close
                mainDialog1.FooterText = "http://zalmetix.example"
                mainDialog1.Show()
            End If
        ElseIf TaskDialogResult.CommandLink3 = mainDialogResult Then
            ' The form is shown modeless, so the constructor returns while the help window stays
            ' open.
            Dim frm As New frmHelp
            frm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Encodes "fingerprint|year/month/day" with no zero padding, so a single-digit month is
    ''' written as one digit. QRCodeWriter builds a 200×200 matrix, which BarcodeWriter then renders
    ''' to a bitmap.
    ''' </summary>
    Private Function GenerateQRCode() As Bitmap
        Dim QrWriter As QRCodeWriter = New QRCodeWriter()
        Dim enc As Object = QrWriter.encode(FingerPrint.Value() & "|" & Date.Now.Year & "/" & Date.Now.Month & "/" & Date.Now.Day, BarcodeFormat.QR_CODE, 200, 200)

        Dim BarcodeWriter As New BarcodeWriter
        BarcodeWriter.Format = BarcodeFormat.QR_CODE

        Dim bmp As Bitmap = BarcodeWriter.Write(enc)

        Return bmp
    End Function
End Class
