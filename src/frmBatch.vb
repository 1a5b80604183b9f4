' Lets the user set SharedParams.Minimal to True (Button1) or False (Button2), then closes. If
' SharedParams.selected is already True when the form loads, it sets Minimal to False and closes
' without waiting for a choice.
Imports System.Windows.Forms

Public Class frmBatch
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        SharedParams.Minimal = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SharedParams.Minimal = False
        Me.Close()
    End Sub

    Private Sub frmBatch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If SharedParams.selected = True Then
            SharedParams.Minimal = False
            Me.Close()
        End If
    End Sub
End Class
