Imports System.IO
Imports Autodesk.Revit.UI
Imports Xunit

''' <summary>
''' Each test runs the info command, whose licence task dialog is answered from the queue: Close,
''' CommandLink1 to request, CommandLink2 to import and CommandLink3 for help; later steps drive
''' frmInfo.
''' </summary>
Public Class LicensingTests
    Inherits Bench

    <Fact>
    Public Sub WithoutALicenceTheStatusSaysSo()
        ' Closing the dialog still lets frmInfo open, where both labels show no licence.
        TaskDialog.Answers.Enqueue(TaskDialogResult.Close)
        Dim status As String = Nothing
        Run(New Person(Sub(f)
                           status = CType(f, frmInfo).lblLicStat.Text & " " & CType(f, frmInfo).lblLicDets.Text
                           f.Close()
                       End Sub), "WMInfoCommand", Document("a.rvt"))
        Assert.StartsWith("Your current license: No Active License", TaskDialog.Shown.Single())
        Assert.Equal("No Active License... ...", status)
    End Sub

    <Fact>
    Public Sub ARequestHoldsTheScrambledQRCodeOfThisMachineAndToday()
        ' An Explorer of this test's own, first on PATH, notes what it is asked to select.
        File.WriteAllText(Path.Combine(Folder, "Explorer.exe"), "#!/bin/sh" & vbLf & "echo ""$*"" >> """ & Folder & "/selected""" & vbLf)
        Process.Start("chmod", "+x " & Folder & "/Explorer.exe").WaitForExit()
        ' Prepending the folder with : puts the script first on PATH, so it runs when the request
        ' is revealed.
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim fromDialog As String = Directory.CreateDirectory(Path.Combine(Folder, "dialog")).FullName & "/WaterMark.licreq"
        Dim fromButton As String = Directory.CreateDirectory(Path.Combine(Folder, "button")).FullName & "/WaterMark.licreq"
        TaskDialog.Answers.Enqueue(TaskDialogResult.CommandLink1)
        ' Steps in order: the save dialog after CommandLink1 gets fromDialog; on frmInfo the step
        ' clicks Button5, whose save dialog gets fromButton while that step is busy, then closes
        ' the form.
        Dim person As New Person(Person.Choose(fromDialog),
                                 Sub(f)
                                     CType(f, frmInfo).Button5.PerformClick()
                                     f.Close()
                                 End Sub,
                                 Person.Choose(fromButton))
        Run(person, "WMInfoCommand", Document("a.rvt"))

        Dim selected As String = Path.Combine(Folder, "selected")
        ' Explorer is started without waiting, so the test polls for up to five seconds until both
        ' lines are there.
        Threading.SpinWait.SpinUntil(Function() File.Exists(selected) AndAlso File.ReadAllLines(selected).Length = 2, 5000)
        Assert.Equal({"/select," & fromDialog, "/select," & fromButton}, File.ReadAllLines(selected))
        ' Each request also shows the same message box once.
        Assert.Equal(2, person.Messages.Where(Function(m) m = "Email license request file to licensing@vendor.example").Count())
        For Each request As String In {fromDialog, fromButton}
            ' This is checked before decrypting, so the PNG made next is not counted: each folder
            ' holds only the request.
            Assert.Equal({"WaterMark.licreq"}, Directory.GetFiles(Path.GetDirectoryName(request)).Select(Function(f) Path.GetFileName(f)))
            Dim png As String = request & ".png"
            ' Decrypts the request into a PNG beside it, with a key and IV made from one string.
            Encryption.EncryptOrDecryptFile(request, png, Encryption.CreateKey("WM007"), Encryption.CreateIV("WM007"), Encryption.CryptoAction.ActionDecrypt)
            Using code As New Bitmap(png)
                Assert.Equal(New Size(200, 200), code.Size)
                ' The scrambled code does not decode; after Unscramble it reads as the machine
                ' fingerprint, then year, month and day without zero padding.
                Assert.Null(New ZXing.BarcodeReader().Decode(code))
                Unscramble(code)
                Assert.Equal(FingerPrint.Value() & "|" & Date.Now.Year & "/" & Date.Now.Month & "/" & Date.Now.Day, New ZXing.BarcodeReader().Decode(code).Text)
            End Using
        Next
    End Sub

    ''' <summary>Undoes the request's pixel swaps, pixels counted in row order: the same seeded pairs, taken back in reverse.</summary>
    Private Shared Sub Unscramble(bmp As Bitmap)
        ' n is the last pixel index, 39999 for 200x200; Next(0, n) never returns n and a stops
        ' before it, so the last pixel never moves.
        Dim n As Integer = bmp.Width * bmp.Height - 1
        Dim used(n) As Boolean
        ' Partners depend only on the seed and on which pixels are already used, so redrawing
        ' reproduces the same pairs.
        Dim random As New Random(666)
        Dim pairs As New Stack(Of Integer())
        Dim a As Integer = 0
        ' a steps through pixels not yet used, and each b is drawn again until it falls on an
        ' unused pixel.
        While a < n
            Dim b As Integer
            Do
                b = random.Next(0, n)
            Loop While used(b)
            pairs.Push({a, b})
            used(a) = True
            used(b) = True
            Do
                a += 1
            Loop While a < n AndAlso used(a)
        End While
        ' A Stack enumerates newest first, so the swaps, each its own inverse, are undone in
        ' reverse order.
        For Each pair As Integer() In pairs
            ' In row order, index i is at x = i Mod w and y = i \ w, so with w 200, index 401 is
            ' (1, 2).
            Dim w As Integer = bmp.Width, pixel As Color = bmp.GetPixel(pair(0) Mod w, pair(0) \ w)
            bmp.SetPixel(pair(0) Mod w, pair(0) \ w, bmp.GetPixel(pair(1) Mod w, pair(1) \ w))
            bmp.SetPixel(pair(1) Mod w, pair(1) \ w, pixel)
        Next
    End Sub

    <Fact>
    Public Sub AnImportReplacesTheLicenceAndChecksItAgain()
        Directory.CreateDirectory(Path.GetDirectoryName(LicenceFile))
        ' The import replaces the licence file right after its dialog, and Button1 imports again
        ' from frmInfo.
        File.WriteAllText(LicenceFile, "the licence before")
        Dim first As String = Path.Combine(Folder, "first.lic"), second As String = Path.Combine(Folder, "second.lic")
        File.WriteAllText(first, "no licence at all")
        File.WriteAllText(second, "no licence either")
        TaskDialog.Answers.Enqueue(TaskDialogResult.CommandLink2)
        Dim afterDialog As String = Nothing, status As String = Nothing
        Run(New Person(Person.Choose(first),
                       Sub(f)
                           afterDialog = File.ReadAllText(LicenceFile)
                           CType(f, frmInfo).Button1.PerformClick()
                           status = CType(f, frmInfo).lblLicStat.Text
                           f.Close()
                       End Sub,
                       Person.Choose(second)), "WMInfoCommand", Document("a.rvt"))
        Assert.Equal("no licence at all", afterDialog)
        Assert.Equal("no licence either", File.ReadAllText(LicenceFile))
        ' Neither import holds a licence that checks, so the status stays inactive.
        Assert.Equal("No Active License...", status)
        Assert.False(Licensing.ActiveLic)
    End Sub

    <Fact>
    Public Sub HelpOpensFromTheDialogAndFromTheButton()
        ' CommandLink3 opens help from the dialog, which the first step closes; Button3 then opens
        ' help again, and that window is still open after Run.
        TaskDialog.Answers.Enqueue(TaskDialogResult.CommandLink3)
        Dim fromDialog As Form = Nothing
        Run(New Person(Sub(f)
                           fromDialog = f
                           f.Close()
                       End Sub,
                       Sub(f) CType(f, frmInfo).Button3.PerformClick()), "WMInfoCommand", Document("a.rvt"))
        Assert.IsType(Of frmHelp)(fromDialog)
        ' Single also shows that the help window from the dialog was closed.
        Dim fromButton As frmHelp = Application.OpenForms.OfType(Of frmHelp)().Single()
        Assert.True(fromButton.Visible)
        fromButton.Close()
    End Sub

    <Fact>
    Public Sub CheckLLeavesNoLicenceActiveWithoutAFileOrWithOneThatDoesNotDecrypt()
        Licensing.ActiveLic = True
        ' Bench deleted the licence file, so CheckL turns the licence off even though it was set
        ' on.
        Licensing.CheckL()
        Assert.False(Licensing.ActiveLic)
        Directory.CreateDirectory(Path.GetDirectoryName(LicenceFile))
        ' A file of 64 patterned bytes fails to decrypt as a licence, so the licence stays off.
        File.WriteAllBytes(LicenceFile, Enumerable.Range(0, 64).Select(Function(i) CByte(i * 7 Mod 256)).ToArray())
        Licensing.CheckL()
        Assert.False(Licensing.ActiveLic)
    End Sub
End Class
