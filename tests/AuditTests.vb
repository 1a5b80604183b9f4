Imports System.IO
Imports System.Reflection
Imports Autodesk.Revit.UI
Imports Xunit

''' <summary>
''' Each test marks the sample with the assign command, then runs the audit command; its scan form
''' picks a document or deep scan, and its audit form is inspected through controls and private
''' handlers.
''' </summary>
Public Class AuditTests
    Inherits Bench

    ''' <summary>The sample marked by the assign command: the document and 101, 102 by Acme, 103 by Bolt.</summary>
    Private Function Marked() As String
        Dim doc As String = Document("a.rvt")
        ' Result: element 1, 101 and 102 carry Acme, 103 carries Bolt, and 104 and 105 stay
        ' unmarked.
        Assign(doc, "Acme", "pw", TaskDialogResult.CommandLink1)
        Assign(doc, "Acme", "pw", TaskDialogResult.CommandLink2, 101, 102)
        Assign(doc, "Bolt", "pw", TaskDialogResult.CommandLink2, 103)
        Return doc
    End Function

    ''' <summary>Audits the document, deep or not; look gets the audit window, which closes after it.</summary>
    Private Function Audit(doc As String, deep As Boolean, look As Action(Of frmAudit), ParamArray more As Action(Of Form)()) As Person
        ' The first step answers the scan form, Button2 for a deep scan and Button1 otherwise; the
        ' second gets the audit form, runs look, then closes it.
        Dim person As New Person(Sub(f) Call If(deep, CType(f, frmScan).Button2, CType(f, frmScan).Button1).PerformClick(),
                                 Sub(f)
                                     look(CType(f, frmAudit))
                                     f.Close()
                                 End Sub)
        ' Extra steps answer windows opened later, such as those look opens from the audit form
        ' while its own step is still running.
        For Each m In more
            person.Steps.Enqueue(m)
        Next
        Run(person, "WMAuditCommand", doc)
        Return person
    End Function

    Private Shared Sub Click(audit As frmAudit, node As TreeNode)
        ' Calls the private click handler with a left-click event on the node, since no real mouse
        ' drives the tree.
        GetType(frmAudit).GetMethod("TreeView1_NodeMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(audit, {audit.TreeView1, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0)})
    End Sub

    Private Shared Function Describe(a As frmAudit) As String
        ' Single fails the test unless the tree has exactly one root, the document node.
        Dim docNode As TreeNode = a.TreeView1.Nodes.Cast(Of TreeNode).Single()
        Return docNode.Text & ": " & String.Join(", ", docNode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)) & " | " & a.lblNr.Text &
            " | log " & a.Button2.Enabled & ", summary " & a.Button5.Visible & ", cover " & a.PictureBox2.Visible
    End Function

    ''' <summary>What the stand-in prints while the action runs.</summary>
    Private Shared Function Printed(action As Action) As String
        ' Finally restores the console writer even when action throws, so later output does not
        ' keep going to the StringWriter.
        Dim before As TextWriter = Console.Out, out As New StringWriter
        Console.SetOut(out)
        Try
            action()
        Finally
            Console.SetOut(before)
        End Try
        Return out.ToString()
    End Function

    <Fact>
    Public Sub ADocumentScanFindsTheDocumentsMarkAndADeepScanEveryElementsMark()
        Dim doc As String = Marked()
        Dim found As String = Nothing
        Audit(doc, False, Sub(a) found = Describe(a))
        ' A document scan lists only the document's own mark, and the log button stays disabled.
        Assert.Equal("a.rvt: Project Information - Acme | 1 WaterMark(s) found | log False, summary True, cover False", found)
        Audit(doc, True, Sub(a) found = Describe(a))
        ' A deep scan adds the three element marks and enables the log.
        Assert.Equal("a.rvt: Project Information - Acme, Wall 1 - Acme, Wall 2 - Acme, Door 1 - Bolt | 4 WaterMark(s) found | log True, summary True, cover False", found)
        ' Unmarked elements go to SharedParams.lstErrors as id and name, and each mark's company
        ' goes to lstCompanies.
        Assert.Equal({"104 Window 1", "105 Floor 1"}, SharedParams.lstErrors)
        Assert.Equal({"Acme", "Acme", "Acme", "Bolt"}, SharedParams.lstCompanies)
    End Sub

    <Fact>
    Public Sub ClickingAWaterMarkShowsWhatItsTagHoldsAndTheDocumentClearsIt()
        Dim doc As String = Marked()
        Dim tag As String = Nothing, shown As Object() = Nothing, cleared As Object() = Nothing
        Audit(doc, True, Sub(a)
                             ' Child 3 is Door 1, element 103, going by the order the deep scan
                             ' lists.
                             Dim door As TreeNode = a.TreeView1.Nodes(0).Nodes(3)
                             tag = CStr(door.Tag)
                             Click(a, door)
                             shown = {a.lblCo.Text, a.LinkLabel1.Text, a.lblDate.Text, a.PictureBox1.Image?.Size}
                             Click(a, a.TreeView1.Nodes(0))
                             cleared = {a.lblCo.Text, a.LinkLabel1.Text, a.lblDate.Text, a.PictureBox1.Image}
                         End Sub)
        Dim mark As String() = Marks(doc)(103).Split("|"c)
        ' The tag is the id, the name, then the raw mark, all |-separated, for example 103|Door
        ' 1|Bolt|website|time|logo|hash.
        Assert.Equal("103|Door 1|" & String.Join("|", mark), tag)
        Assert.Equal({"Bolt", "bolt.example", mark(2), CObj(New Size(100, 100))}, shown)
        ' Clicking the document node resets the labels to "..." and clears the picture.
        Assert.Equal({"...", "...", "...", Nothing}, cleared)
    End Sub

    <Fact>
    Public Sub ShowSelectsAndShowsTheElementOrSaysItIsMissing()
        Dim doc As String = Marked()
        Dim person As Person = Nothing
        Dim out As String = Printed(Sub() person = Audit(doc, True, Sub(a)
                                                                         Dim wall As TreeNode = a.TreeView1.Nodes(0).Nodes(1)
                                                                         Click(a, wall)
                                                                         a.Button1.PerformClick()
                                                                         Dim ghost As TreeNode = a.TreeView1.Nodes(0).Nodes.Add("Ghost")
                                                                         ' Wall 1's tag begins with 101, so replacing its
                                                                         ' first three characters gives 999|Wall 1|..., an id
                                                                         ' with no element in the document.
                                                                         ghost.Tag = "999" & CStr(wall.Tag).Substring(3)
                                                                         Click(a, ghost)
                                                                         a.Button1.PerformClick()
                                                                     End Sub))
        ' Show first selects the element, then shows it; the ghost produces only the
        ' missing-element message box.
        Assert.Contains("Selected: 101" & Environment.NewLine & "Shown: 101 Wall 1", out)
        Assert.Equal({"Could not locate the element in the current model."}, person.Messages)
    End Sub

    <Fact>
    Public Sub LogListsTheUnmarkedElementsAndSummaryChartsTheCompanies()
        Dim log As String() = Nothing, bars As String = Nothing
        ' The audit step clicks the log and summary buttons; the two extra steps answer the error
        ' list and the chart windows they open, in that order.
        Audit(Marked(), True, Sub(a)
                                  a.Button2.PerformClick()
                                  a.Button5.PerformClick()
                              End Sub,
              Sub(f)
                  log = CType(f, frmErrors).txtErrors.Lines
                  f.Close()
              End Sub,
              Sub(f)
                  bars = String.Join(", ", CType(f, frmCharts).Chart1.Series.Select(Function(s) s.Name & "=" & s.Points.Sum()))
                  f.Close()
              End Sub)
        Assert.Equal({"Elements with no WaterMark:", "104 Window 1", "105 Floor 1"}, log)
        ' Each bar is a series summed over its points: four marked elements, three for Acme and
        ' one for Bolt.
        Assert.Equal("WaterMarked Elements=4, Acme=3, Bolt=1", bars)
    End Sub

    <Fact>
    Public Sub TheWebsiteLinkFailsQuietlyWithNoHandler()
        Dim failure As Exception = Nothing
        Audit(Marked(), False, Sub(a)
                                   Click(a, a.TreeView1.Nodes(0).Nodes(0))
                                   Try
                                       ' The link is clicked through its private handler with no
                                       ' link; a throwing handler would surface here as a
                                       ' TargetInvocationException.
                                       GetType(frmAudit).GetMethod("LinkLabel1_LinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(a, {a.LinkLabel1, New LinkLabelLinkClickedEventArgs(Nothing)})
                                   Catch ex As Exception
                                       failure = ex
                                   End Try
                               End Sub)
        Assert.Null(failure)
    End Sub

    <Fact>
    Public Sub AFamilyNodeKeepsTheFamilysIdForShow()
        ' A family document of two id and name lines; the document-level mark goes on the family,
        ' id 7.
        Dim doc As String = Document("fam.rfa", "7" & vbTab & "Family", "8" & vbTab & "Extrusion")
        Assign(doc, "Acme", "pw", TaskDialogResult.CommandLink1)
        Dim node As String = Nothing
        Dim out As String = Printed(Sub() Audit(doc, False, Sub(a)
                                                               node = a.TreeView1.Nodes(0).Text & " " & CStr(a.TreeView1.Nodes(0).Tag)
                                                               Click(a, a.TreeView1.Nodes(0).Nodes(0))
                                                               a.Button1.PerformClick()
                                                           End Sub))
        ' The root node's tag is the family's id, so Show on the document's mark selects and shows
        ' element 7.
        Assert.Equal("fam.rfa 7", node)
        Assert.Contains("Shown: 7 Family", out)
    End Sub
End Class
