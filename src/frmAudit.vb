' Shows audit marks in a tree and, when a node is clicked, fills the labels, link and picture from
' the node's pipe-separated Tag. It also remembers an element id that Button1 selects and zooms to
' in the active Revit document. Revit is reached through the shared Rvtapp, which is set when the
' form loads. The other buttons hide this form while a modal dialog is open.
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.DB

Public Class frmAudit

    Public Shared Rvtapp As UIApplication
    Private Sub frmAudit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' GoToElement is shared but uses Rvtapp, so it only works after some frmAudit has loaded.
        Rvtapp = WMAuditCommand.commandGlobals.globalapp
    End Sub

    ''' <summary>
    ''' The text is decoded to bytes and read back as an image. The stream is left open, as
    ''' Image.FromStream requires for the life of the image.
    ''' </summary>
    Public Function Base64ToImage(ByVal base64String As String) As Image
        Dim imageBytes As Byte() = Convert.FromBase64String(base64String)
        Dim ms As New IO.MemoryStream(imageBytes, 0, imageBytes.Length)

        ms.Write(imageBytes, 0, imageBytes.Length)
        Return Image.FromStream(ms, True)
    End Function

    ''' <summary>
    ''' Selects the single element and has Revit show it. If either call fails, the user gets a
    ''' message instead of an exception.
    ''' </summary>
    Public Shared Sub GoToElement(ByVal id As Integer)
        Dim uidoc As UIDocument = Rvtapp.ActiveUIDocument
        Dim eid As ElementId = New ElementId(id)

        Dim eidsel As List(Of ElementId) = New List(Of ElementId)
        eidsel.Add(eid)

        Try
            uidoc.Selection.SetElementIds(eidsel)
            uidoc.ShowElements(eid)
        Catch ex As Exception
            MsgBox("Could not locate the element in the current model.", vbInformation + vbOKOnly, "ZALMETIX")
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' TopMost is cleared so the modal help dialog is not hidden behind this form, and it is
        ' restored after the dialog closes.
        Me.TopMost = False

        Me.Hide()

        Dim hFRM As New frmHelp
        hFRM.ShowDialog()

        Me.Show()

        Me.TopMost = True
    End Sub

    ''' <summary>
    ''' Holds the element id text of the last clicked node. Empty means there is nothing to show,
    ''' which Button1 checks.
    ''' </summary>
    Dim strID As String

    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Try
            If e.Node.Parent IsNot Nothing Then
                ' Fields used are 0 (id), 2 (lblCo), 3 (link), 4 (date) and 5 (base64 image). A
                ' Tag with fewer than six fields throws and goes to Catch.
                Dim arrParts() As String = e.Node.Tag.Split("|")

                lblCo.Text = arrParts(2)
                lblDate.Text = arrParts(4)
                LinkLabel1.Text = arrParts(3)

                PictureBox1.Image = Base64ToImage(arrParts(5))

                ' Marks under a .rvt node carry their own element id. Other children take their id
                ' from the first field of the parent node's Tag.
                If e.Node.Parent.Text.ToLower.Contains(".rvt") Then
                    strID = arrParts(0)
                Else
                    strID = e.Node.Parent.Tag.Split("|")(0)
                End If
            Else
                strID = ""
                PictureBox1.Image = Nothing
                lblCo.Text = "..."
                lblDate.Text = "..."
                LinkLabel1.Text = "..."

                ' Root nodes clear the details. Only .rfa roots take an id, from Tag field 0.
                If e.Node.Text.ToLower.Contains(".rfa") Then
                    Dim arrParts() As String = e.Node.Tag.Split("|")

                    strID = arrParts(0)
                End If

            End If
        Catch ex As Exception
            ' A malformed Tag or image text ends up here: the company label is reset and no element
            ' is left to show.
            lblCo.Text = "..."
            strID = ""
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            If LinkLabel1.Text <> "..." Then
                Dim target As Uri = Nothing
                If Uri.TryCreate(LinkLabel1.Text.Trim(), UriKind.Absolute, target) OrElse Uri.TryCreate("http://" & LinkLabel1.Text.Trim(), UriKind.Absolute, target) Then
                    If target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps Then
                        Process.Start(target.AbsoluteUri)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If strID <> "" Then

            ' strID comes from a Tag field; for example, "101" becomes ElementId 101.
            GoToElement(CInt(strID))

        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Uses the same hide, modal dialog, show pattern as Button4, here for the errors form.
        Me.TopMost = False

        Me.Hide()

        Dim hFRM As New frmErrors
        hFRM.ShowDialog()

        Me.Show()

        Me.TopMost = True
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Uses the same pattern, here for the charts form.
        Me.TopMost = False

        Me.Hide()

        Dim hFRM As New frmCharts
        hFRM.ShowDialog()

        Me.Show()

        Me.TopMost = True
    End Sub

End Class
