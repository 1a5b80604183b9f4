Imports System.IO
Imports Autodesk.Revit.UI
Imports Xunit

''' <summary>What each test starts from: no licence, no answers left, and stand-in documents of its own.</summary>
Public MustInherit Class Bench
    Protected ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Protected Sub New()
        Licensing.ActiveLic = False
        TaskDialog.Answers.Clear()
        TaskDialog.Shown.Clear()
        File.Delete(LicenceFile)
        Global.RevitWaterMark.My.MySettings.Default.Reset()
    End Sub

    Protected Shared ReadOnly Property LicenceFile As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\ZALMETIX\WaterMark.lic"
        End Get
    End Property

    Protected Shared ReadOnly Sample As String = Path.Combine(Path.GetDirectoryName(GetType(Bench).Assembly.Location), "..", "stubs", "RevitHost", "Sample.rvt")

    ''' <summary>A copy of the sample document, or a document of the given lines.</summary>
    Protected Function Document(name As String, ParamArray lines As String()) As String
        Dim target As String = Path.Combine(Folder, name)
        If lines.Length = 0 Then
            File.Copy(Sample, target)
        Else
            File.WriteAllLines(target, lines)
        End If
        Return target
    End Function

    ''' <summary>Runs a command of the add-in as Revit does, the answers given in turn to the windows it opens.</summary>
    Protected Function Run(person As Person, command As String, doc As String, ParamArray selection As Integer()) As Result
        Using person
            Run = RevitHost.Host.Run("RevitWaterMark." & command, doc, selection)
        End Using
        Assert.False(person.TimedOut)
        Assert.Empty(person.Steps)
    End Function

    ''' <summary>Assigns a WaterMark of the company, its website and the password, behind an active licence, at the level answered.</summary>
    Protected Function Assign(doc As String, company As String, password As String, level As TaskDialogResult, ParamArray selection As Integer()) As Result
        Licensing.ActiveLic = True
        TaskDialog.Answers.Enqueue(level)
        Return Run(New Person(Sub(f)
                                  Dim form As frmAssign = CType(f, frmAssign)
                                  form.txtCo.Text = company
                                  form.txtWeb.Text = company.ToLower() & ".example"
                                  form.txtPassword.Text = password
                                  form.Button1.PerformClick()
                              End Sub), "WMAssignCommand", doc, selection)
    End Function

    ''' <summary>The WaterMark of each element of a saved document, Nothing where it holds none.</summary>
    Protected Shared Function Marks(doc As String) As Dictionary(Of Integer, String)
        Dim d = New Autodesk.Revit.ApplicationServices.Application().OpenDocumentFile(doc)
        Return New Autodesk.Revit.DB.FilteredElementCollector(d).ToDictionary(Function(el) el.Id.IntegerValue, Function(el) WaterMarkStorage.Read(el))
    End Function
End Class
