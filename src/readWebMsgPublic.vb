Module readWebMsgPublic
Public Sub readVol
		Dim webstr as string = webFunction.readWeb(webAddr & "js/vol.js","")
		' An empty reply, or one with no double quote, ends the check quietly.
		If webstr = "" Then Exit Sub
		Dim strs() As String = webstr.Split(chr(&H22) )
		If strs.Length < 2 Then Exit Sub
		' The second-to-last piece is the last quoted value: a = "x"; gives x.
		Dim getVol As String  = strs(strs.Length - 2)
		If getVol = vol Then Exit Sub
		MsgBox("你使用的483邮不是最新版本，可能不能正常工作，请到官网" & webAddr & "下载最新版本。")
End Sub
End Module
