' Stand-in for Revit's UI API (Autodesk.Revit.UI), its application services and attributes:
' Revit is not on these machines. Selecting and showing elements is printed; TaskDialog is a small
' Windows Forms dialog.
Imports Autodesk.Revit.DB

Namespace Autodesk.Revit.ApplicationServices
    Public Class Application
        Public Function OpenDocumentFile(fileName As String) As Document
            Return New Document(fileName)
        End Function
    End Class
End Namespace

Namespace Autodesk.Revit.Attributes
    Public Enum TransactionMode
        Manual = 1
        [ReadOnly] = 2
    End Enum

    <AttributeUsage(AttributeTargets.Class)>
    Public Class TransactionAttribute
        Inherits Attribute
        Public ReadOnly Property Mode As TransactionMode
        Public Sub New(mode As TransactionMode)
            Me.Mode = mode
        End Sub
    End Class
End Namespace

Namespace Autodesk.Revit.UI.Selection
    Public Class Selection
        Private ids As ICollection(Of ElementId) = New List(Of ElementId)
        Public Function GetElementIds() As ICollection(Of ElementId)
            Return New List(Of ElementId)(ids)
        End Function
        Public Sub SetElementIds(elementIds As ICollection(Of ElementId))
            ids = New List(Of ElementId)(elementIds)
            Console.WriteLine("Selected: " & String.Join(", ", ids))
        End Sub
    End Class
End Namespace

Namespace Autodesk.Revit.UI
    Public Enum Result
        Failed = -1
        Succeeded = 0
        Cancelled = 1
    End Enum

    Public Interface IExternalCommand
        Function Execute(commandData As ExternalCommandData, ByRef message As String, elements As ElementSet) As Result
    End Interface

    Public Class ExternalCommandData
        Public ReadOnly Property Application As UIApplication
        ''' <summary>
        ''' This constructor is public here, whereas Revit's ExternalCommandData is handed to a
        ''' command by Revit and has no public constructor.
        ''' </summary>
        Public Sub New(app As UIApplication)
            Application = app
        End Sub
    End Class

    Public Class UIApplication
        Public ReadOnly Property Application As ApplicationServices.Application
        ''' <summary>
        ''' This property can be set and is changed by OpenAndActivateDocument, whereas Revit's
        ''' ActiveUIDocument is read-only.
        ''' </summary>
        Public Property ActiveUIDocument As UIDocument
        Public Sub New(app As ApplicationServices.Application)
            Application = app
        End Sub
        Public Function OpenAndActivateDocument(fileName As String) As UIDocument
            ActiveUIDocument = New UIDocument(Application.OpenDocumentFile(fileName))
            Return ActiveUIDocument
        End Function
    End Class

    Public Class UIDocument
        Public ReadOnly Property Document As Document
        Public ReadOnly Property Selection As New Selection.Selection
        Public Sub New(doc As Document)
            Document = doc
        End Sub
        Public Sub ShowElements(elementId As ElementId)
            Dim el As Element = Document.GetElement(elementId)
            If el Is Nothing Then Throw New ArgumentException("The element " & elementId.ToString() & " does not exist in the document.")
            Console.WriteLine("Shown: " & elementId.ToString() & " " & el.Name)
        End Sub
    End Class

    Public Enum TaskDialogCommandLinkId
        CommandLink1 = 1001
        CommandLink2 = 1002
        CommandLink3 = 1003
        CommandLink4 = 1004
    End Enum

    Public Enum TaskDialogResult
        None = 0
        Ok = 1
        Cancel = 2
        Retry = 4
        Yes = 6
        No = 7
        Close = 8
        CommandLink1 = 1001
        CommandLink2 = 1002
        CommandLink3 = 1003
        CommandLink4 = 1004
    End Enum

    <Flags>
    Public Enum TaskDialogCommonButtons
        None = 0
        Ok = 1
        Yes = 2
        No = 4
        Cancel = 8
        Retry = 16
        Close = 32
    End Enum

    Public Class TaskDialog
        ''' <summary>Answers a test queues for the next dialogs, in place of a person; every dialog shown is noted in Shown.</summary>
        Public Shared ReadOnly Answers As New Queue(Of TaskDialogResult)
        Public Shared ReadOnly Shown As New List(Of String)
        Private ReadOnly title As String
        Private ReadOnly links As New List(Of KeyValuePair(Of TaskDialogCommandLinkId, String))
        Public Property MainInstruction As String
        Public Property MainContent As String
        Public Property FooterText As String
        Public Property CommonButtons As TaskDialogCommonButtons
        Public Property DefaultButton As TaskDialogResult
        Public Sub New(title As String)
            Me.title = title
        End Sub
        Public Sub AddCommandLink(id As TaskDialogCommandLinkId, mainContent As String)
            links.Add(New KeyValuePair(Of TaskDialogCommandLinkId, String)(id, mainContent))
        End Sub
        Public Function Show() As TaskDialogResult
            Shown.Add(MainInstruction & vbLf & MainContent)
            If Answers.Count > 0 Then Return Answers.Dequeue()
            Dim result As TaskDialogResult = TaskDialogResult.Close
            Using form As New Form With {.Text = title, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .StartPosition = FormStartPosition.CenterScreen, .TopMost = True}
                Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(10)}
                form.Controls.Add(panel)
                panel.Controls.Add(New Label With {.Text = MainInstruction, .AutoSize = True, .Font = New Font(form.Font, FontStyle.Bold)})
                panel.Controls.Add(New Label With {.Text = MainContent, .AutoSize = True, .MaximumSize = New Size(400, 0)})
                Dim buttons As New List(Of KeyValuePair(Of TaskDialogResult, String))
                For Each link In links
                    buttons.Add(New KeyValuePair(Of TaskDialogResult, String)(CType(link.Key, TaskDialogResult), link.Value))
                Next
                For Each common As TaskDialogCommonButtons In [Enum].GetValues(GetType(TaskDialogCommonButtons))
                    If common <> TaskDialogCommonButtons.None AndAlso CommonButtons.HasFlag(common) Then
                        buttons.Add(New KeyValuePair(Of TaskDialogResult, String)(CType([Enum].Parse(GetType(TaskDialogResult), common.ToString()), TaskDialogResult), common.ToString()))
                    End If
                Next
                For Each b In buttons
                    Dim button As New Button With {.Text = b.Value, .AutoSize = True}
                    AddHandler button.Click, Sub()
                                                 result = b.Key
                                                 form.Close()
                                             End Sub
                    panel.Controls.Add(button)
                    If b.Key = DefaultButton Then form.AcceptButton = button
                Next
                panel.Controls.Add(New Label With {.Text = FooterText, .AutoSize = True})
                form.ShowDialog()
            End Using
            Return result
        End Function
    End Class
End Namespace
