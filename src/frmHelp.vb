''' <summary>
''' On load, points WebBrowser1 at Help\Information.html in the folder that holds
''' RevitWaterMark.dll.
''' </summary>
Public Class frmHelp
    Private Sub frmHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim mainStr As String = Me.GetType.Assembly.Location.Replace("RevitWaterMark.dll", "")
        WebBrowser1.Url = New System.Uri(mainStr & "Help\Information.html")
    End Sub
End Class
