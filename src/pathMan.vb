Class pathMan

    Private exePath As String
    Private savePath As String = "D:\searchEmailData"
    Private savePathFile As String = "pathRecord.rc"

    ''' <summary>
    ''' Trims one trailing backslash so that paths built as exePath &amp; "\" &amp; name never
    ''' double the separator; exePath must be non-empty.
    ''' </summary>
    Sub New(ByVal exePath As String)

        If exePath.Chars(exePath.Length - 1) = "\" Then
            exePath = Mid(exePath, 1, exePath.Length - 1)
        End If

        Me.exePath = exePath


        Dim path As String = Me.exePath & "\" & savePathFile
        ' When the record file exists, its whole content, decoded with the system default
        ' encoding, replaces the built-in default folder.
        If Dir(path) <> "" Then
            Dim fs As New IO.FileStream(path, IO.FileMode.Open)
            Dim b() As Byte
            ReDim b(fs.Length - 1)
            fs.Read(b, 0, fs.Length)
            fs.Close()
            savePath = Text.Encoding.Default.GetString(b)

        End If

    End Sub

    Public Function getExePath() As String
        Return exePath
    End Function


    Public Sub setSavePath(ByVal p As String)
        ' p must be non-empty because its last character is read; only one trailing backslash is
        ' dropped, and the file receives p as passed.
        If p.Chars(p.Length - 1) = "\" Then
            savePath = Mid(p, 1, p.Length - 1)
        Else
            savePath = p
        End If

        Dim b() As Byte = Text.Encoding.Default.GetBytes(p)
        Dim fs As New IO.FileStream(exePath & "\" & savePathFile, IO.FileMode.Create)
        fs.Write(b, 0, b.Length)
        fs.Close()


    End Sub

    Public Function getSavePath() As String
        ' Checks on every call, so a folder removed after startup is recreated before the path is
        ' returned.
        If Dir(savePath, FileAttribute.Directory) = "" Then
            MkDir(savePath)
        End If

        Return savePath
    End Function

    Private Function readSavePath() As String

    End Function

End Class
