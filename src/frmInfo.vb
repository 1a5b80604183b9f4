' Shows the license status and lets the user request or import a license from a Revit TaskDialog.
' On load it makes sure the per-user application data folder exists, asks Licensing.CheckL to
' evaluate the license, and fills two labels from Licensing.ActiveLic and the SharedParams expiry
' parts. A license request builds a QR image from FingerPrint.Value and today's date, permutes its
' pixel positions with a fixed-seed generator, saves it as PNG and encrypts that file with bytKey
' and bytIV. Importing copies the chosen file over the stored license file and re-runs the check.
' The form's buttons repeat the same actions as the dialog's command links.
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.Attributes
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Security.Cryptography
Imports ZXing
Imports ZXing.QrCode

Public Class frmInfo
    Public Shared Rvtapp As UIApplication
    Protected m_commanddata As ExternalCommandData

    ''' <summary>
    ''' Key and IV both derive from the same literal through Encryption, and every request file
    ''' written here is encrypted with this pair.
    ''' </summary>
    Dim bytKey As Byte() = Encryption.CreateKey("WM007")
    Dim bytIV As Byte() = Encryption.CreateIV("WM007")

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub frmInfo_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The folder must exist before an import can copy the license into it, so it is created
        ' only when it is absent.
        If Not My.Computer.FileSystem.DirectoryExists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX") Then
            My.Computer.FileSystem.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX")
        End If

        ' CheckL has to run before ActiveLic and the SharedParams expiry parts are read, because
        ' the labels are filled from them.
        Licensing.CheckL()

        If Licensing.ActiveLic Then
            lblLicStat.Text = "License Active!"
            lblLicDets.Text = "Expires: " & SharedParams.ExpireDateYear & "/" & SharedParams.ExpireDateMonth & "/" & SharedParams.ExpireDateDay
            lblLicStat.ForeColor = Drawing.Color.Green
        Else
            ' lblLicDets is left unchanged here, so the dialog's content line shows whatever text
            ' it already held.
            lblLicStat.Text = "No Active License..."
            lblLicStat.ForeColor = Drawing.Color.Red
        End If

        ' The form is hidden and the TaskDialog takes over. Its result picks which action runs
        ' below, and Close runs none of them.
        Me.Hide()
        Dim td As New TaskDialog("Licensing & Info")

        td.MainInstruction = "Your current license: " & lblLicStat.Text & vbNewLine
        td.MainContent = "License Expires: " & lblLicDets.Text

        td.AddCommandLink(TaskDialogCommandLinkId.CommandLink1, "Request a license")
        td.AddCommandLink(TaskDialogCommandLinkId.CommandLink2, "Import a license")
        td.AddCommandLink(TaskDialogCommandLinkId.CommandLink3, "Launch Help")
        td.CommonButtons = TaskDialogCommonButtons.Close
        td.DefaultButton = TaskDialogResult.Close
        td.FooterText = "http://vendor.example"

        Dim tdRes As TaskDialogResult = td.Show()

        If tdRes = TaskDialogResult.CommandLink1 Then
            'get qrcode
            Dim codeImg As Bitmap = Me.GenerateQRCode() 'create the qrcode and get it in image format
            'scramble it
            'create key
            Dim n As Integer = codeImg.Width * codeImg.Height - 1
            ' n is the last pixel index, for example 39999 for a 200 by 200 image. New Boolean(n)
            ' gives n+1 flags, one per pixel.
            Dim used As Boolean() = New Boolean(n) {}
            ' A fixed seed yields the same sequence of indices on every run, so the same
            ' permutation is applied each time for a given image size.
            Dim myRandomizer As System.Random = New System.Random(666)
            Dim a As Integer = 0
            ' Each pass pairs the lowest unpaired index a with a random unpaired b. Next(0, n)
            ' excludes n, so the last pixel is never chosen as b, and because a stops below n that
            ' pixel is never moved.
            While a < n
                Dim b As Integer
                Do
                    b = myRandomizer.[Next](0, n)
                    ' generate another random number if a[b] is already used
                Loop While used(b)

                ' Both indices are marked used after the swap so neither is picked again. b may
                ' equal a, which pairs a with itself.
                Encryption.swap(codeImg, a, b)
                used(a) = True
                used(b) = True

                ' Advance a past indices that were already consumed as some earlier b.
                Do
                    a += 1
                Loop While a < n AndAlso used(a)
            End While

            Me.SaveFileDialog1.Filter = "ZALMETIX License|WaterMark.licreq"
            Me.SaveFileDialog1.FileName = "WaterMark.licreq"
            ' Cancel skips saving, and the scrambled bitmap is then discarded.
            If Not Me.SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then
                'Save image
                codeImg.Save(Me.SaveFileDialog1.FileName.Replace(".licreq", "._licreq"), Imaging.ImageFormat.Png)
                'Encrypt image
                Encryption.EncryptOrDecryptFile(Me.SaveFileDialog1.FileName.Replace(".licreq", "._licreq"), Me.SaveFileDialog1.FileName, bytKey, bytIV, Encryption.CryptoAction.ActionEncrypt)
                'delete unencrypted version
                My.Computer.FileSystem.DeleteFile(Me.SaveFileDialog1.FileName.Replace(".licreq", "._licreq"))
                'Show message
                MsgBox("Email license request file to licensing@vendor.example", MsgBoxStyle.Information, "ZALMETIX")
                ' Opens Explorer with the encrypted request file selected.
                System.Diagnostics.Process.Start("Explorer.exe", String.Format("/select,{0}", Me.SaveFileDialog1.FileName))
            End If
        ElseIf tdRes = TaskDialogResult.CommandLink2 Then
            ' Cleared so the dialog does not start with a previous selection.
            Me.OpenFileDialog1.FileName = ""
            Me.OpenFileDialog1.Filter = "ZALMETIX License (WaterMark.lic)|WaterMark.lic|All files (*.*)|*.*"
            If Not Me.OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then

                Try
                    ' CopyFile does not overwrite by default, so the stored license is deleted
                    ' first. Any failure in either step is shown with the full exception text, and
                    ' the check below still runs.
                    If My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic") Then
                        My.Computer.FileSystem.DeleteFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic")
                    End If
                    My.Computer.FileSystem.CopyFile(Me.OpenFileDialog1.FileName, Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic")
                Catch ex As Exception
                    MsgBox("An error has occured, please report to licensing@vendor.example" & vbNewLine & ex.ToString(), MsgBoxStyle.Critical, "ZALMETIX")
                End Try

                ' Re-evaluated after the copy so the labels reflect the imported file, or whatever
                ' remains if the copy failed.
                Licensing.CheckL()

                If Licensing.ActiveLic Then
                    lblLicStat.Text = "License Active!"
                    lblLicDets.Text = "Expires: " & SharedParams.ExpireDateYear & "/" & SharedParams.ExpireDateMonth & "/" & SharedParams.ExpireDateDay
                    lblLicStat.ForeColor = Drawing.Color.Green
                Else
                    lblLicStat.Text = "No Active License..."
                    lblLicStat.ForeColor = Drawing.Color.Red
                End If
            End If
        ElseIf tdRes = TaskDialogResult.CommandLink3 Then
            ' Help opens modeless, and the load handler then returns.
            Dim hForm As New frmHelp
            hForm.Show()
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the request payload as FingerPrint.Value, a pipe and today's year/month/day. It
    ''' encodes this into a 200 by 200 QR matrix with QRCodeWriter and renders that matrix to a
    ''' Bitmap through BarcodeWriter.
    ''' </summary>
    Private Function GenerateQRCode() As Bitmap
        'Make a barcode and a barcodewriter image
        Dim barcodeWriter = New QRCodeWriter()
        Dim Str As String = FingerPrint.Value() & "|" & Date.Now.Year & "/" & Date.Now.Month & "/" & Date.Now.Day

        '1. encode the string ino the barcode bits
        Dim o As Object = barcodeWriter.encode(Str, BarcodeFormat.QR_CODE, 200, 200)
        '2. Change the settigns
        Dim wr = New BarcodeWriter()

        wr.Format = BarcodeFormat.QR_CODE
        '3. Render the barcode btimap
        Dim bitmap1 As Bitmap = wr.Write(o)
        Return bitmap1

    End Function

    ''' <summary>
    ''' Same request path as CommandLink1 in the load handler: QR generation, the seeded pixel
    ''' permutation, PNG save, encryption and removal of the plain PNG.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim codeImg As Bitmap = Me.GenerateQRCode() 'create the qrcode and get it in image format
        'scramble it
        'create key
        Dim n As Integer = codeImg.Width * codeImg.Height - 1
        Dim used As Boolean() = New Boolean(n) {}
        Dim myRandomizer As System.Random = New System.Random(666)
        Dim a As Integer = 0
        While a < n
            Dim b As Integer
            Do
                b = myRandomizer.[Next](0, n)
                ' generate another random number if a[b] is already used
            Loop While used(b)

            Encryption.swap(codeImg, a, b)
            used(a) = True
            used(b) = True

            Do
                a += 1
            Loop While a < n AndAlso used(a)
        End While

        Me.SaveFileDialog1.Filter = "ZALMETIX License|WaterMark.licreq"
        Me.SaveFileDialog1.FileName = "WaterMark.licreq"
        If Not Me.SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then
            'Save image
            codeImg.Save(Me.SaveFileDialog1.FileName.Replace(".licreq", "._licreq"), Imaging.ImageFormat.Png)
            'Encrypt image
            Encryption.EncryptOrDecryptFile(Me.SaveFileDialog1.FileName.Replace(".licreq", "._licreq"), Me.SaveFileDialog1.FileName, bytKey, bytIV, Encryption.CryptoAction.ActionEncrypt)
            'delete unencrypted version
            My.Computer.FileSystem.DeleteFile(Me.SaveFileDialog1.FileName.Replace(".licreq", "._licreq"))
            'Show message
            MsgBox("Email license request file to licensing@vendor.example", MsgBoxStyle.Information, "ZALMETIX")
            System.Diagnostics.Process.Start("Explorer.exe", String.Format("/select,{0}", Me.SaveFileDialog1.FileName))
        End If
    End Sub

    ''' <summary>
    ''' Same import path as CommandLink2: replaces the stored license with the chosen file, re-runs
    ''' the check and refreshes the labels.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.OpenFileDialog1.FileName = ""
        Me.OpenFileDialog1.Filter = "ZALMETIX License (WaterMark.lic)|WaterMark.lic|All files (*.*)|*.*"
        If Not Me.OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then

            Try
                If My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic") Then
                    My.Computer.FileSystem.DeleteFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic")
                End If
                My.Computer.FileSystem.CopyFile(Me.OpenFileDialog1.FileName, Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic")
            Catch ex As Exception
                MsgBox("An error has occured, please report to licensing@vendor.example" & vbNewLine & ex.ToString(), MsgBoxStyle.Critical, "ZALMETIX")
            End Try

            Licensing.CheckL()

            If Licensing.ActiveLic Then
                lblLicStat.Text = "License Active!"
                lblLicDets.Text = "Expires: " & SharedParams.ExpireDateYear & "/" & SharedParams.ExpireDateMonth & "/" & SharedParams.ExpireDateDay
                lblLicStat.ForeColor = Drawing.Color.Green
            Else
                lblLicStat.Text = "No Active License..."
                lblLicStat.ForeColor = Drawing.Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens help modeless and closes this form.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim hForm As New frmHelp
        hForm.Show()
        Me.Close()
    End Sub
End Class
