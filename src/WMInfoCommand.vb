Imports Autodesk.Revit.Attributes
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI

''' <summary>
''' Licensing &amp; Info: the licence status, request, import and help, on frmInfo.
''' </summary>
<Transaction(TransactionMode.Manual)>
Public Class WMInfoCommand
    Implements IExternalCommand

    Public Function Execute(commandData As ExternalCommandData, ByRef message As String, elements As ElementSet) As Result Implements IExternalCommand.Execute
        frmInfo.Rvtapp = commandData.Application
        Using frm As New frmInfo
            frm.ShowDialog()
        End Using
        Return Result.Succeeded
    End Function
End Class
