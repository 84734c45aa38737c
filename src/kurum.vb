''' <summary>
''' Holds an institution's code and name, plus the string list sinifs, which starts empty.
''' </summary>
Public Class kurum
    Public kurumkodu As String
    Public kurumadi As String
    Public sinifs As New List(Of String)
End Class
