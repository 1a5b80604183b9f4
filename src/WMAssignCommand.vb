Imports Autodesk.Revit.Attributes
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI

''' <summary>
''' Assign WaterMark: frmAssign collects the WaterMark, then it is stored on the active document,
''' its selection, or each document of a batch.
''' </summary>
<Transaction(TransactionMode.Manual)>
Public Class WMAssignCommand
    Implements IExternalCommand

    ''' <summary>
    ''' SharedParams fields outlast a run, so goBool, BatchAssign and licReqCloseme are reset here.
    ''' Otherwise a True left from an earlier run would carry into this one.
    ''' </summary>
    Public Function Execute(commandData As ExternalCommandData, ByRef message As String, elements As ElementSet) As Result Implements IExternalCommand.Execute
        Dim uiapp As UIApplication = commandData.Application
        Dim doc As Document = uiapp.ActiveUIDocument.Document
        Dim ids As ICollection(Of ElementId) = uiapp.ActiveUIDocument.Selection.GetElementIds()
        SharedParams.selected = ids.Count > 0
        SharedParams.goBool = False
        SharedParams.BatchAssign = False
        SharedParams.licReqCloseme = False

        ' CheckL runs only while ActiveLic is False. Once a check sets it, the shared field stays
        ' True for later runs in the session, and the licence is not read again.
        If Not Licensing.ActiveLic Then
            Licensing.CheckL()
            If Not Licensing.ActiveLic Then
                Dim lAss As New Licensor
            End If
        End If

        Using frm As New frmAssign(New globalvars With {.globalapp = uiapp}, SharedParams.selected)
            frm.ShowDialog()
        End Using
        ' The command ends as Cancelled, with nothing written, unless goBool is True when the
        ' dialog closes.
        If Not SharedParams.goBool Then Return Result.Cancelled

        If SharedParams.BatchAssign Then
            ' Batch files ignore the active selection. Each one gets an empty id list, so Stamp
            ' marks its own element under Minimal or every element otherwise. The file is then
            ' saved and closed without a second save.
            For Each file As String In SharedParams.lstFiles
                Dim batchDoc As Document = uiapp.Application.OpenDocumentFile(file)
                Stamp(batchDoc, New List(Of ElementId))
                batchDoc.Save()
                batchDoc.Close(False)
            Next
        Else
            Stamp(doc, ids)
        End If
        Return Result.Succeeded
    End Function

    ''' <summary>
    ''' Document-level marks the document's own element; element-level marks the selection, or
    ''' every element when nothing is selected.
    ''' </summary>
    Private Shared Sub Stamp(doc As Document, ids As ICollection(Of ElementId))
        Dim targets As New List(Of Element)
        ' Minimal takes precedence over any selection.
        If SharedParams.Minimal Then
            targets.Add(If(doc.IsFamilyDocument, doc.OwnerFamily, doc.ProjectInformation))
        ElseIf ids.Count > 0 Then
            For Each id As ElementId In ids
                targets.Add(doc.GetElement(id))
            Next
        Else
            ' An empty selection widens element-level marking to every non-type element.
            targets.AddRange(New FilteredElementCollector(doc).WhereElementIsNotElementType())
        End If
        WaterMarkStorage.Write(doc, targets, SharedParams.SignaturePut, SharedParams.PassW)
    End Sub
End Class
