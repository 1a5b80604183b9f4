Imports System.IO
Imports System.Reflection
Imports Autodesk.Revit.UI
Imports Xunit

''' <summary>
''' Each test runs the assign command through Bench.Run: Person answers its windows, the TaskDialog
''' queue answers the level question, and Marks reads the saved document back.
''' </summary>
Public Class AssignTests
    Inherits Bench

    ''' <summary>
    ''' The first command link marks only the document's own element, and the second marks elements.
    ''' </summary>
    Private Const DocumentLevel As TaskDialogResult = TaskDialogResult.CommandLink1
    Private Const ElementLevel As TaskDialogResult = TaskDialogResult.CommandLink2

    Private Shared Function Companies(doc As String) As Dictionary(Of Integer, String)
        ' Takes the first |-separated field of each mark; ?. keeps unmarked elements as Nothing
        ' instead of throwing.
        Return Marks(doc).ToDictionary(Function(m) m.Key, Function(m) m.Value?.Split("|"c)(0))
    End Function

    <Fact>
    Public Sub DocumentLevelMarksTheDocumentsOwnElement()
        Dim doc As String = Document("a.rvt")
        Assert.Equal(Result.Succeeded, Assign(doc, "Acme", "pw", DocumentLevel))
        ' Element 1 is the document's own element; its mark holds company, website, time, Base64
        ' logo and password hash.
        Dim fields() As String = Marks(doc)(1).Split("|"c)
        Assert.Equal({"Acme", "acme.example"}, fields.Take(2))
        Assert.InRange(Date.Parse(fields(2)), Date.Now.AddMinutes(-1), Date.Now)
        ' Assign picks no logo, yet the stored image decodes to 100x100.
        Assert.Equal(New Size(100, 100), Image.FromStream(New MemoryStream(Convert.FromBase64String(fields(3)))).Size)
        Assert.Equal(5, fields.Length)
        ' The last field is the hash, not the typed password.
        Assert.Equal(SharedParams.PasswordHash("pw"), fields(4))
        Assert.Single(Marks(doc).Values.Where(Function(m) m IsNot Nothing))
    End Sub

    <Fact>
    Public Sub ElementLevelMarksEveryElementOrTheSelection()
        Dim all As String = Document("all.rvt"), some As String = Document("some.rvt")
        ' With no selection every element is marked, element 1 included; with 102 and 104
        ' selected, only those two are.
        Assign(all, "Acme", "pw", ElementLevel)
        Assign(some, "Acme", "pw", ElementLevel, 102, 104)
        Assert.All(Companies(all).Values, Sub(c) Assert.Equal("Acme", c))
        Assert.Equal({102, 104}, Companies(some).Where(Function(c) c.Value IsNot Nothing).Select(Function(c) c.Key))
    End Sub

    <Fact>
    Public Sub AWaterMarkIsReplacedOnlyWithItsOwnPassword()
        Dim doc As String = Document("a.rvt")
        ' Trace: 101 gets Old under one and 102 gets Other under two; the final assign, with no
        ' selection and under one, replaces 101, fills 1, 103, 104 and 105, and leaves 102 because
        ' its password differs.
        Assign(doc, "Old", "one", ElementLevel, 101)
        Assign(doc, "Other", "two", ElementLevel, 102)
        Assign(doc, "New", "one", ElementLevel)
        Dim c = Companies(doc)
        Assert.Equal({"New", "New", "Other", "New", "New", "New"}, {1, 101, 102, 103, 104, 105}.Select(Function(id) c(id)))
    End Sub

    <Fact>
    Public Sub BatchAssignMarksEachDocumentOfTheFolder()
        ' The folder must exist before Document writes into it; fam.rfa is built from id and name
        ' lines.
        Dim batch As String = Directory.CreateDirectory(Path.Combine(Folder, "batch")).FullName
        Dim docs As String() = {Document("batch/one.rvt"), Document("batch/two.rvt"), Document("batch/fam.rfa", "7" & vbTab & "Family", "8" & vbTab & "Extrusion")}
        File.WriteAllText(Path.Combine(batch, "notes.txt"), "notes")
        Dim active As String = Document("active.rvt")
        Licensing.ActiveLic = True
        TaskDialog.Answers.Enqueue(DocumentLevel)
        ' The form step sets the company and folder and clicks Button2; Choose(Nothing) accepts
        ' the dialog that follows without typing a path.
        Run(New Person(Sub(f)
                           CType(f, frmAssign).txtCo.Text = "Batch"
                           CType(f, frmAssign).FolderBrowserDialog1.SelectedPath = batch
                           CType(f, frmAssign).Button2.PerformClick()
                       End Sub, Person.Choose(Nothing)), "WMAssignCommand", active)
        Assert.Equal({"Batch", "Batch", "Batch"}, docs.Select(Function(d) Companies(d).Values.First()))
        ' Only the documents are touched: the text file keeps its content and the active document
        ' stays unmarked.
        Assert.Equal("notes", File.ReadAllText(Path.Combine(batch, "notes.txt")))
        Assert.All(Marks(active).Values, Sub(m) Assert.Null(m))

        TaskDialog.Answers.Enqueue(DocumentLevel)
        ' Closing the window after Button2 instead of accepting it makes the command return
        ' Cancelled and write nothing.
        Assert.Equal(Result.Cancelled, Run(New Person(Sub(f) CType(f, frmAssign).Button2.PerformClick(), Sub(f) f.Close()), "WMAssignCommand", active))
        Assert.All(Marks(active).Values, Sub(m) Assert.Null(m))
    End Sub

    <Fact>
    Public Sub TheLogoIsAtMost100x100AndTheFormRemembersWhatWasTyped()
        Dim small As String = Path.Combine(Folder, "small.png"), big As String = Path.Combine(Folder, "big.png")
        Call New Bitmap(40, 30).Save(small)
        Call New Bitmap(120, 80).Save(big)
        Dim text As String = Document("notes.txt", "not an image")
        ' The handler is private, so it is invoked by reflection; each call opens a file dialog
        ' answered by the next Choose step.
        Dim pickLogo As MethodInfo = GetType(frmAssign).GetMethod("PictureBox1_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim logos As New List(Of Size)
        Dim person As New Person(Sub(f)
                                     Dim form As frmAssign = CType(f, frmAssign)
                                     pickLogo.Invoke(f, {Nothing, EventArgs.Empty})
                                     logos.Add(form.PictureBox1.Image.Size)
                                     pickLogo.Invoke(f, {Nothing, EventArgs.Empty})
                                     logos.Add(form.PictureBox1.Image.Size)
                                     pickLogo.Invoke(f, {Nothing, EventArgs.Empty})
                                     logos.Add(form.PictureBox1.Image.Size)
                                     form.txtCo.Text = "Acme"
                                     form.txtWeb.Text = "acme.example"
                                     form.Button1.PerformClick()
                                 End Sub, Person.Choose(small), Person.Choose(text), Person.Choose(big))
        Licensing.ActiveLic = True
        TaskDialog.Answers.Enqueue(DocumentLevel)
        Run(person, "WMAssignCommand", Document("a.rvt"))
        ' Trace: 40x30 is taken; the text file is refused and the box keeps 40x30; 120x80 is
        ' refused for size and the box then holds a 100x100 image.
        Assert.Equal({New Size(40, 30), New Size(40, 30), New Size(100, 100)}, logos)
        Assert.Equal({"The chosen file is not an image.", "Image must be smaller than, or equal to 100x100 pixels"}, person.Messages)

        Dim reopened As Object() = Nothing
        ' Bench resets the settings only between tests, so this second run opens with what the
        ' first saved, including the 40x30 logo rather than the 100x100 image.
        Run(New Person(Sub(f)
                           Dim form As frmAssign = CType(f, frmAssign)
                           reopened = {form.txtCo.Text, form.txtWeb.Text, form.PictureBox1.Image.Size}
                           f.Close()
                       End Sub), "WMAssignCommand", Document("b.rvt"))
        Assert.Equal({"Acme", "acme.example", CObj(New Size(40, 30))}, reopened)
    End Sub

    <Fact>
    Public Sub WithoutALicenceTheLicensingDialogOpensAndNothingIsWritten()
        Dim doc As String = Document("a.rvt")
        TaskDialog.Answers.Enqueue(TaskDialogResult.Close)
        Assert.Equal(Result.Cancelled, Run(New Person(), "WMAssignCommand", doc))
        Assert.StartsWith("Your current license: No Active License", TaskDialog.Shown.Single())
        ' Comparing with the sample shows the document was not saved.
        Assert.Equal(File.ReadAllText(Sample), File.ReadAllText(doc))
    End Sub
End Class
