Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' State shared by the commands and their forms for the length of one command.
''' </summary>
Public Class SharedParams
    ' Licensing
    Public Shared licReqCloseme As Boolean
    Public Shared ExpireDateYear, ExpireDateMonth, ExpireDateDay As Integer

    ' Assign
    Public Shared selected As Boolean
    Public Shared Minimal As Boolean
    Public Shared goBool As Boolean
    Public Shared BatchAssign As Boolean
    Public Shared SignaturePut As String
    Public Shared PassW As String
    Public Shared lstFiles As New List(Of String)
    Public Shared BatchFolder As String

    ' Audit
    Public Shared DeepScan As Boolean
    Public Shared lstErrors As New List(Of String)
    Public Shared lstCompanies As New List(Of String)
    Public Shared nrElementsScanned As Integer

    ''' <summary>
    ''' The password as it is stored in a WaterMark: its SHA-256 in hex, which holds no "|".
    ''' </summary>
    Public Shared Function PasswordHash(password As String) As String
        Using sha As SHA256 = SHA256.Create()
            Return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(password))).Replace("-", "")
        End Using
    End Function
End Class
