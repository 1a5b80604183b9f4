''' <summary>
''' On load, lists each string in SharedParams.lstErrors under a heading in txtErrors, or closes at
''' once when the list is empty. Button1 also closes the form.
''' </summary>
Public Class frmErrors
    Private Sub frmErrors_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If SharedParams.lstErrors.Count > 0 Then
            txtErrors.Text = "Elements with no WaterMark:"
            For Each myerror As String In SharedParams.lstErrors
                txtErrors.Text = txtErrors.Text & vbNewLine & myerror
            Next
        Else
            Me.Close()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
