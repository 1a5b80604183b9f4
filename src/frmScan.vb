' Records the user's scan choice in the shared SharedParams.DeepScan flag, false from Button1 and
' true from Button2, then closes the form.
Imports Autodesk.Revit.UI

Public Class frmScan
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        SharedParams.DeepScan = False
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SharedParams.DeepScan = True
        Me.Close()
    End Sub

    Private Sub frmScan_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
