Imports System.IO
Imports Autodesk.Revit.Attributes
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI

''' <summary>
''' Audit WaterMarks: a Document or Element (deep) scan of the active document, shown on frmAudit.
''' </summary>
<Transaction(TransactionMode.Manual)>
Public Class WMAuditCommand
    Implements IExternalCommand

    ''' <summary>
    ''' This field is set anew at the start of each Execute, and it still holds the last run's
    ''' application after the command ends.
    ''' </summary>
    Public Shared commandGlobals As globalvars

    Public Function Execute(commandData As ExternalCommandData, ByRef message As String, elements As ElementSet) As Result Implements IExternalCommand.Execute
        commandGlobals = New globalvars With {.globalapp = commandData.Application}
        Dim doc As Document = commandGlobals.globalapp.ActiveUIDocument.Document
        Using scan As New frmScan
            scan.ShowDialog()
        End Using
        ' The shared lists and count keep the previous audit's results until they are cleared
        ' here.
        SharedParams.lstErrors.Clear()
        SharedParams.lstCompanies.Clear()
        SharedParams.nrElementsScanned = 0

        Using frm As New frmAudit
            Dim own As Element = If(doc.IsFamilyDocument, doc.OwnerFamily, doc.ProjectInformation)
            Dim docNode As TreeNode = frm.TreeView1.Nodes.Add(Path.GetFileName(doc.PathName))
            ' Only a family document's node gets a Tag: its own element's id as text.
            If doc.IsFamilyDocument Then docNode.Tag = own.Id.IntegerValue.ToString()

            ' A document scan reads only the own element. Only a deep scan records unmarked
            ' elements as errors, each as its id, a space and its name.
            Dim scanned As IEnumerable(Of Element) = If(SharedParams.DeepScan, New FilteredElementCollector(doc).WhereElementIsNotElementType(), {own})
            For Each el As Element In scanned
                Dim mark As String = WaterMarkStorage.Read(el)
                If mark Is Nothing Then
                    If SharedParams.DeepScan Then SharedParams.lstErrors.Add(el.Id.IntegerValue & " " & el.Name)
                    Continue For
                End If
                ' The company is the text before the first "|", or the whole mark when there is no
                ' "|". The Tag joins id, name and mark with "|", so the mark's fields start at the
                ' third part.
                Dim company As String = mark.Split("|"c)(0)
                docNode.Nodes.Add(el.Name & " - " & company).Tag = el.Id.IntegerValue & "|" & el.Name & "|" & mark
                SharedParams.lstCompanies.Add(company)
                SharedParams.nrElementsScanned += 1
            Next
            docNode.Expand()

            ' Only marked elements are counted. For example, a deep scan of 10 elements with 3
            ' marked shows "3 WaterMark(s) found" and 7 errors, which enables Button2.
            frm.lblNr.Text = SharedParams.nrElementsScanned & " WaterMark(s) found"
            frm.PictureBox2.Visible = False
            frm.Button2.Enabled = SharedParams.lstErrors.Count > 0
            frm.Button5.Visible = True
            ' DataGridView1 lies outside the form and holds nothing; Mono fails painting an empty grid.
            frm.DataGridView1.Visible = False
            frm.ShowDialog()
        End Using
        Return Result.Succeeded
    End Function
End Class
