' Stand-in for Revit, the host, which is not on these machines: it does Revit's part and no more.
' It opens a stand-in document as the active one, selects the element ids given after it, loads the
' command named in an .addin manifest beside this program, runs it and prints its Result; a
' document the command changed is saved, as a user would save it in Revit.
Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI

Public Module Host
    <STAThread>
    Public Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.WriteLine("usage: RevitHost.exe FullClassName document.rvt|document.rfa [element id ...]")
            Return 2
        End If
        Dim result As Result = Run(args(0), args(1), args.Skip(2).Select(Function(a) CInt(a)).ToArray())
        Console.WriteLine("Result: " & result.ToString())
        ' Revit goes on running after a command: windows it left open stay until they are closed.
        Do While Application.OpenForms.Count > 0
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return If(result = Result.Failed, 1, 0)
    End Function

    Public Function Run(fullClassName As String, document As String, ParamArray selection As Integer()) As Result
        Dim here As String = Path.GetDirectoryName(GetType(Host).Assembly.Location)
        Dim addIn As XElement = Directory.GetFiles(here, "*.addin").SelectMany(Function(f) XDocument.Load(f).Root.Elements("AddIn")).
            First(Function(a) a.Element("FullClassName").Value = fullClassName)
        Dim command As IExternalCommand = CType(Assembly.LoadFrom(Path.Combine(here, addIn.Element("Assembly").Value)).CreateInstance(fullClassName), IExternalCommand)

        Dim uiapp As New UIApplication(New Autodesk.Revit.ApplicationServices.Application())
        Dim uidoc As UIDocument = uiapp.OpenAndActivateDocument(document)
        If selection.Length > 0 Then uidoc.Selection.SetElementIds(selection.Select(Function(id) New ElementId(id)).ToList())
        Dim message As String = ""
        Dim result As Result = command.Execute(New ExternalCommandData(uiapp), message, New ElementSet())
        If message <> "" Then Console.WriteLine(message)
        If result = Result.Succeeded AndAlso uidoc.Document.IsModified Then
            uidoc.Document.Save()
            Console.WriteLine("Saved " & uidoc.Document.PathName)
        End If
        Return result
    End Function
End Module
