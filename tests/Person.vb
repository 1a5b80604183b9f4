Imports System.Reflection

''' <summary>
''' Plays the person at the screen: each step answers the next window that opens, in order. Message
''' boxes are read into Messages and closed without a step. Past the deadline every window closes.
''' </summary>
Public Class Person
    Implements IDisposable
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Steps As New Queue(Of Action(Of Form))
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly busy As New HashSet(Of Form)
    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly deadline As Date = Date.Now.AddSeconds(20)
    Public TimedOut As Boolean

    Public Sub New(ParamArray answers As Action(Of Form)())
        For Each a In answers
            Steps.Enqueue(a)
        Next
        AddHandler timer.Tick, AddressOf Look
        timer.Start()
    End Sub

    Private Sub Look(sender As Object, e As EventArgs)
        ' A dialog shown again is often the same form: it counts anew once it has been hidden.
        seen.RemoveWhere(Function(f) Not f.Visible)
        ' The newest window is the one on top.
        For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToArray()
            If Date.Now > deadline Then
                TimedOut = True
                f.Close()
            End If
            ' A window shown again while its own answer runs (hidden behind a dialog) needs none.
            If Not f.Visible OrElse seen.Contains(f) OrElse busy.Contains(f) Then Continue For
            seen.Add(f)
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(f)))
                f.BeginInvoke(New Action(AddressOf f.Close))
            ElseIf Steps.Count > 0 Then
                Dim answer As Action(Of Form) = Steps.Dequeue()
                busy.Add(f)
                f.BeginInvoke(Sub()
                                  Try
                                      answer(f)
                                  Finally
                                      busy.Remove(f)
                                  End Try
                              End Sub)
            End If
        Next
    End Sub

    ''' <summary>In a file or folder dialog, types the path (if any) and accepts.</summary>
    Public Shared Function Choose(path As String) As Action(Of Form)
        Return Sub(f)
                   For Each c As Control In f.Controls
                       If path IsNot Nothing AndAlso TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox) Then c.Text = path
                   Next
                   Click(f, "Save", "Open", "OK")
               End Sub
    End Function

    Private Shared Sub Click(f As Form, ParamArray texts As String())
        f.Controls.OfType(Of Button)().First(Function(b) texts.Contains(b.Text)).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
