''' <summary>
''' One address found, with the page it came from; tag is its position in the list it was loaded in.
''' </summary>
Public Class email
    Public url As String
    Public addr As String
    Public tag As Integer
    Public Sub New(ByVal url As String, ByVal addr As String)
        Me.url = url
        Me.addr = addr
    End Sub
    Public Sub Dispose()
        url = Nothing
        addr = Nothing
    End Sub
End Class
