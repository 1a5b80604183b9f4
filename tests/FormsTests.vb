Imports System.IO
Imports Autodesk.Revit.UI
Imports Xunit

Public Class FormsTests
    Inherits Bench

    <Fact>
    Public Sub EveryFormOpensWithItsIcon()
        WMAuditCommand.commandGlobals = New globalvars
        SharedParams.lstErrors.Add("101 Wall 1")
        TaskDialog.Answers.Enqueue(TaskDialogResult.Close)
        Dim forms As Form() = {New frmAssign(New globalvars, False), New frmAudit, New frmBatch, New frmCharts, New frmErrors, New frmHelp, New frmInfo, New frmScan}
        ' As the audit command does: the grid outside the form fails to paint on Mono.
        CType(forms(1), frmAudit).DataGridView1.Visible = False
        For Each f As Form In forms
            f.Show()
            Application.DoEvents()
            Assert.NotNull(f.Icon)
        Next
        Assert.StartsWith("Assign WaterMarks to Document-level or Element-Level?", CType(forms(2), frmBatch).Label1.Text)
        ' Mono's WebBrowser has no engine and keeps no Url: the page frmHelp opens must stand beside the DLL.
        Assert.True(forms(5).Visible)
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(GetType(frmHelp).Assembly.Location), "Help", "Information.html")))
        For Each f As Form In forms
            f.Close()
        Next
    End Sub
End Class
