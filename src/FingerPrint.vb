Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' A text that identifies this machine, built from what .NET gives on every platform.
''' </summary>
Public Class FingerPrint
    Public Shared Function Value() As String
        Dim machine As String = Environment.MachineName & "|" & Environment.ProcessorCount & "|" & Environment.OSVersion.Platform & "|" & Environment.Is64BitOperatingSystem
        Using md5 As MD5 = MD5.Create()
            Return BitConverter.ToString(md5.ComputeHash(Encoding.UTF8.GetBytes(machine)))
        End Using
    End Function
End Class
