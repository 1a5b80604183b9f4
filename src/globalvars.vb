Imports Autodesk.Revit.UI

''' <summary>
''' What a command hands its forms: the Revit application it runs in.
''' </summary>
Public Class globalvars
    Public globalapp As UIApplication
End Class
