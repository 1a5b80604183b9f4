' On load, fills Chart1 with one single-point series per bar. The first is
' SharedParams.nrElementsScanned, then one for each distinct company string in
' SharedParams.lstCompanies with its number of occurrences. Names and values sit in parallel
' arrays that share index i and grow by one element through ReDim Preserve.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class frmCharts
    Private Sub frmCharts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Chart1.Series.Clear()
        Dim theseriesnames() As String
        Dim theseriesvalues() As Integer
        Dim i As Integer = 0
        ReDim Preserve theseriesnames(i)
        theseriesnames(i) = "WaterMarked Elements"
        ReDim Preserve theseriesvalues(i)
        theseriesvalues(i) = SharedParams.nrElementsScanned
        i += 1
        ' Groups equal strings, and the groups come out in first-appearance order. For example,
        ' "A","B","A" gives series A with 2, then B with 1.
        Dim theCompanyDistinct As IEnumerable(Of IGrouping(Of String, String)) = SharedParams.lstCompanies.GroupBy(Function(value As String) value)

        For Each myGroup As IGrouping(Of String, String) In theCompanyDistinct
            ReDim Preserve theseriesnames(i)
            theseriesnames(i) = myGroup(0)
            ReDim Preserve theseriesvalues(i)
            theseriesvalues(i) = myGroup.Count
            i += 1
        Next

        Chart1.Titles.Add("WaterMarks")
        For j As Integer = 0 To theseriesnames.Length - 1
            Chart1.Series.Add(theseriesnames(j)).Points.Add(theseriesvalues(j))
        Next
    End Sub
End Class
