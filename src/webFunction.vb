Module webFunction
    ''' <summary>
    ''' Returns the text of the page at url, decoded in the charset s ("" for utf-8), or "" when it
    ''' cannot be read: every caller takes "" as failure.
    ''' </summary>
    Public Function readWeb(ByVal url As String, ByVal s As String) As String
        If s = "" Then s = "utf-8"
        Try
            Using client As New Net.WebClient()
                Return Text.Encoding.GetEncoding(s).GetString(client.DownloadData(url))
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Module
