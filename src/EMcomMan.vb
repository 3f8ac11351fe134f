''' <summary>
''' The table of mail domains that a search walks, as areaMan is for regions: a domain's index in
''' EMcoms is the byte index that EMcomEditForm and a project's EMcomIndexs refer to.
''' </summary>
Public Class EMcomMan
    Public EMcoms() As String = New String() {"qq.com", "163.com", "126.com", "sina.com", "sohu.com", "yahoo.com.cn", _
        "hotmail.com", "gmail.com", "139.com", "yeah.net", "21cn.com", "tom.com"}

    Function getEMcoms(ByVal EMcomIndexs() As Byte) As String()
        Dim res(EMcomIndexs.Length - 1) As String
        For i As Integer = 0 To res.Length - 1
            res(i) = EMcoms(EMcomIndexs(i))
        Next
        Return res
    End Function

    ''' <summary>
    ''' Every domain, as makeDefaultAreaIndexs gives every region.
    ''' </summary>
    Function makeDefaultEMcomIndexs() As Byte()
        Dim res(EMcoms.Length - 1) As Byte
        For i As Byte = 0 To res.Length - 1
            res(i) = i
        Next
        Return res
    End Function
End Class
