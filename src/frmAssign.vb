' Collects watermark details (company, website, password and a logo image of at most 100x100
' pixels) and passes them to the later assignment step through SharedParams as a signature string
' and a password hash. Button1 prepares a single run: unless SharedParams.selected is set, a
' TaskDialog asks for document or element level, which sets goBool and Minimal. Button2 asks for
' the same level, then a folder, and collects every .rvt and .rfa file under it into
' SharedParams.lstFiles. Load fills the fields from My.Settings only while a license is active,
' and clicking the logo re-checks the license before the image can change.
Imports System.IO
Imports Autodesk.Revit.UI

Public Class frmAssign
    ''' <summary>
    ''' These Shared fields are written by every constructor call, so the most recently created form
    ''' sets them for all instances.
    ''' </summary>
    Public Shared commandGlobals As globalvars
    Public Shared Rvtapp As UIApplication
    Protected m_commanddata As ExternalCommandData
    Public Shared RvtSelection As Autodesk.Revit.DB.ElementSet
    ''' <summary>
    ''' When True, Button1 sets goBool even if the level dialog is closed without a choice.
    ''' </summary>
    Private ActiveSelection As Boolean

    Public Sub New(cmd As globalvars, sel As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Rvtapp = cmd.globalapp
        commandGlobals = cmd
        ActiveSelection = sel
    End Sub

    ''' <summary>
    ''' goBool becomes True only through one of the two command links or ActiveSelection. Closing
    ''' the dialog leaves goBool as it was, which is False after a licensed Load.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()

        ' With a selection already set, no dialog appears and element-level (Minimal = False) is
        ' used.
        If SharedParams.selected = True Then
            SharedParams.Minimal = False
        Else
            Dim commandDialog = New TaskDialog("ZALMETIX WaterMark") With {
            .MainInstruction = "Assignment Level",
            .MainContent = "Assign WaterMarks to Document-level or Element-Level?" & Microsoft.VisualBasic.vbCrLf & "The first option will assign a single WaterMark to a document, and adds very little additional data overall." & Microsoft.VisualBasic.vbCrLf & "The second option consumes more space, and attaches a WaterMark to all visible elements within documents."
        }
            commandDialog.AddCommandLink(TaskDialogCommandLinkId.CommandLink1, "Document-Level")
            commandDialog.AddCommandLink(TaskDialogCommandLinkId.CommandLink2, "Element-Level (Deep)")
            commandDialog.FooterText = "http://zalmetix.nz"
            Dim result As TaskDialogResult = commandDialog.Show()
            ' Any other result, such as closing the dialog, changes neither flag.
            If TaskDialogResult.CommandLink1 = result Then
                SharedParams.goBool = True
                SharedParams.Minimal = True
            End If
            If TaskDialogResult.CommandLink2 = result Then
                SharedParams.goBool = True
                SharedParams.Minimal = False
            End If
        End If

        If ActiveSelection = True Then
            SharedParams.goBool = True
        End If
        ' Five fields joined by "|": company, website, current time, logo as Base64 JPEG, and the
        ' PasswordHash of the password. Date.Now is formatted in the current culture, and a "|"
        ' typed into company or website adds extra fields.
        SharedParams.SignaturePut = txtCo.Text & "|" & txtWeb.Text & "|" & Date.Now & "|" & ImageToBase64(PictureBox1.Image, System.Drawing.Imaging.ImageFormat.Jpeg) & "|" & SharedParams.PasswordHash(txtPassword.Text)
        ' PassW holds the same hash that ends SignaturePut.
        SharedParams.PassW = SharedParams.PasswordHash(txtPassword.Text)

        ' Saved so that the next licensed Load pre-fills both boxes.
        My.Settings.RegName = txtCo.Text
        My.Settings.URL = txtWeb.Text
        My.Settings.Save()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Saves the image into memory in the given format and encodes the bytes. Callers pass JPEG, so
    ''' the logo is re-encoded as JPEG whatever its file format was.
    ''' </summary>
    Function ImageToBase64(image As Image,
  format As System.Drawing.Imaging.ImageFormat) As String
        Using ms As New MemoryStream()
            ' Convert Image to byte[]
            image.Save(ms, format)
            Dim imageBytes As Byte() = ms.ToArray()

            ' Convert byte[] to Base64 String
            Return Convert.ToBase64String(imageBytes)
        End Using
    End Function

    ''' <summary>
    ''' Reverses ImageToBase64. The stream is left open because an Image read with Image.FromStream
    ''' needs its stream for as long as the image is used.
    ''' </summary>
    Public Function Base64ToImage(base64String As String) As Image
        ' Convert base 64 string to byte[]
        Dim imageBytes As Byte() = Convert.FromBase64String(base64String)

        ' Convert byte[] to Image
        Dim ms As New MemoryStream(imageBytes, 0, imageBytes.Length)
        ms.Write(imageBytes, 0, imageBytes.Length)
        Return Image.FromStream(ms, True)
    End Function
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' CheckL runs only when the license flag is False, and the flag is tested again
        ' afterwards. If it is still False, the logo stays unchanged.
        If Not Licensing.ActiveLic Then
            Licensing.CheckL()
            If Not Licensing.ActiveLic Then
                Dim lAss As New Licensor
                MsgBox("WaterMark info cannot be changed without a valid license.", vbInformation, "ZALMETIX WaterMark")
                Exit Sub
            End If
        End If


        Dim OFile As New OpenFileDialog()
        OFile.Title = "WaterMark Image (Smaller than 100x100)"
        OFile.Filter = "All files (*.*)|*.*|All files (*.*)|*.*"
        OFile.FilterIndex = 2
        OFile.RestoreDirectory = True

        If OFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Image.FromFile keeps the file locked until the image is disposed. A file that is not
            ' an image keeps the current logo.
            Try
                PictureBox1.Image = Image.FromFile(OFile.FileName)
            Catch ex As Exception
                MsgBox("The chosen file is not an image.", MsgBoxStyle.Critical, "ZALMETIX WaterMark")
                Exit Sub
            End Try
            ' Either dimension over 100 rejects the image. For example, 120x80 fails on width,
            ' while 100x100 passes.
            If PictureBox1.Image.Size.Height > 100 Or PictureBox1.Image.Size.Width > 100 Then
                Dim tooLarge As Image = PictureBox1.Image
                ' The fallback is assigned before the rejected image is disposed, so the picture
                ' box never shows a disposed image, and disposing releases the file lock.
                PictureBox1.Image = My.Resources.Rubix2
                tooLarge.Dispose()
                MsgBox("Image must be smaller than, or equal to 100x100 pixels", MsgBoxStyle.Critical, "ZALMETIX WaterMark")
                Exit Sub
            End If
            ' Only an accepted image's path is stored, so Load reloads a valid logo.
            My.Settings.ImagePath = OFile.FileName
            My.Settings.Save()
        End If
    End Sub

    Private Sub frmAssign_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The shared flag lets other code close this form as soon as it loads.
        If SharedParams.licReqCloseme = True Then Me.Close()
        If Licensing.ActiveLic = True Then
            txtCo.Enabled = True
            txtWeb.Enabled = True
            txtPassword.Enabled = True
            PictureBox1.Enabled = True

            txtCo.Text = My.Settings.RegName
            txtWeb.Text = My.Settings.URL

            ' A missing or unreadable saved path falls back to the built-in Rubix2 image.
            Try
                PictureBox1.Image = Image.FromFile(My.Settings.ImagePath)
            Catch ex As Exception
                PictureBox1.Image = My.Resources.Rubix2
            End Try
            ' goBool is reset on each licensed load, so a cancelled level choice in Button1 leaves
            ' it False.
            SharedParams.goBool = False
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Hide()

        ' noLevelChosen stays True when SharedParams.selected is set or no level is picked, and
        ' then the batch ends without listing files.
        Dim noLevelChosen As Boolean = True
        If SharedParams.selected = True Then
            SharedParams.Minimal = False
        Else
            Dim commandDialog = New TaskDialog("ZALMETIX WaterMark") With {
            .MainInstruction = "Assignment Level",
            .MainContent = "Assign WaterMarks to Document-level or Element-Level?" & Microsoft.VisualBasic.vbCrLf & "The first option will assign a single WaterMark to a document, and adds very little additional data overall." & Microsoft.VisualBasic.vbCrLf & "The second option consumes more space, and attaches a WaterMark to all visible elements within documents."
        }
            commandDialog.AddCommandLink(TaskDialogCommandLinkId.CommandLink1, "Document-Level")
            commandDialog.AddCommandLink(TaskDialogCommandLinkId.CommandLink2, "Element-Level (Deep)")
            commandDialog.FooterText = "http://zalmetix.nz"
            Dim result As TaskDialogResult = commandDialog.Show()
            If TaskDialogResult.CommandLink1 = result Then
                SharedParams.Minimal = True
                noLevelChosen = False
            End If
            If TaskDialogResult.CommandLink2 = result Then
                SharedParams.Minimal = False
                noLevelChosen = False
            End If
        End If


        ' With no level chosen, the form closes before the signature or settings are written.
        If noLevelChosen = True Then
            Me.Close()
            Exit Sub
        End If
        SharedParams.SignaturePut = txtCo.Text & "|" & txtWeb.Text & "|" & Date.Now & "|" & ImageToBase64(PictureBox1.Image, System.Drawing.Imaging.ImageFormat.Jpeg) & "|" & SharedParams.PasswordHash(txtPassword.Text)
        SharedParams.PassW = SharedParams.PasswordHash(txtPassword.Text)

        My.Settings.RegName = txtCo.Text
        My.Settings.URL = txtWeb.Text
        My.Settings.Save()

        ' Both flags are set before the folder is picked. Cancelling the folder dialog resets
        ' goBool to False and leaves lstFiles empty.
        SharedParams.goBool = True
        SharedParams.BatchAssign = True
        ' A fresh list per batch keeps files from an earlier run out of this one.
        SharedParams.lstFiles = New List(Of String)

        If FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            SharedParams.goBool = False
            Me.Close()
            Exit Sub
        End If
        SharedParams.BatchFolder = FolderBrowserDialog1.SelectedPath

        ' The search is recursive and case-insensitive. For example, Folder\Sub\Plan.RVT is
        ' listed, and so is a top-level Door.rfa.
        For Each filePath As String In Directory.GetFiles(FolderBrowserDialog1.SelectedPath, "*.*", SearchOption.AllDirectories)
            ' Matches the extension .rvt or .rfa in any case, so "a.rvt.bak" is left out.
            If {".rvt", ".rfa"}.Contains(Path.GetExtension(filePath).ToLower()) Then
                SharedParams.lstFiles.Add(filePath)
            End If
        Next
        Me.Close()
    End Sub
    ''' <summary>
    ''' TopMost is cleared and the form is hidden so the modal help window is not covered.
    ''' Afterwards the form is shown again and made topmost.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.TopMost = False
        Me.Hide()

        Dim fH As New frmHelp
        fH.ShowDialog()
        Me.Show()
        Me.TopMost = True
    End Sub
End Class
