Public Class areaEditForm
	Inherits System.Windows.Forms.Form

#Region " Windows 窗体设计器生成的代码 "

	Public Sub New()
		MyBase.New()

		'该调用是 Windows 窗体设计器所必需的。
		InitializeComponent()

	End Sub

#End Region

	''' <summary>
	''' One checkbox per region, at the same index as the region in areaMan.areaGrps. It stays
	''' Nothing until addAreas runs, so setAreas and the handlers below depend on addAreas having
	''' been called first.
	''' </summary>
	Public areaCBs As CheckBox()

	''' <summary>
	''' Clears every box and then checks only the listed indices. An index beyond the last checkbox
	''' throws IndexOutOfRangeException. Changing Checked fires areaCB_CheckedChanged, so the title
	''' follows the new selection.
	''' </summary>
	Public Sub setAreas(ByVal areasIndexs() As Byte)
		Dim Index1 As Integer
		For Index1 = 0 To areaCBs.Length - 1
			areaCBs(Index1).Checked = False
		Next Index1

		For Index1 = 0 To areasIndexs.Length - 1
			areaCBs(areasIndexs(Index1)).Checked = True
		Next Index1
	End Sub

	''' <summary>
	''' Lays the boxes out in a grid of cowLength columns. For example, with cowLength 5, index 7
	''' goes to row 1, column 2, at (180, 50). Every box starts checked, which matches the
	''' designer's initial title.
	''' </summary>
	Sub addAreas(ByVal m As areaMan, ByVal cowLength As Integer)
		Dim newAreaCBs(m.areaGrps.Length - 1) As CheckBox
		Dim Index1, rowIndex, cowIndex, lastX, lastY As Integer
		For Index1 = 0 To newAreaCBs.Length - 1
			newAreaCBs(Index1) = New CheckBox
			With newAreaCBs(Index1)
				.Size = New Size(64, 18)
				rowIndex = Index1 \ cowLength
				cowIndex = Index1 Mod cowLength
				lastX = cowIndex * 80 + 20
				lastY = rowIndex * 30 + 20
				.Location = New Point(lastX, lastY)
				.Text = m.areaGrps(Index1).name
				.Checked = True
				AddHandler newAreaCBs(Index1).CheckedChanged, AddressOf areaCB_CheckedChanged
			End With
		Next Index1
		Me.Controls.AddRange(newAreaCBs)
		areaCBs = newAreaCBs
		AddHandler OKBT.Click, AddressOf okBT_Click
	End Sub

	''' <summary>
	''' Recounts all boxes on every change and sets the title to either all regions or the number of
	''' regions checked.
	''' </summary>
	Sub areaCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim Index1, checkedCount As Integer
		For Index1 = 0 To areaCBs.Length - 1
			If areaCBs(Index1).Checked Then
				checkedCount = checkedCount + 1
			End If
		Next Index1
		Dim Text1 As String
		Text1 = "地区："
		If checkedCount = areaCBs.Length Then '判定是否为全部地区
			Text1 = Text1 & "全部地区"
		Else
			Text1 = Text1 & Trim(Str(checkedCount)) & "个地区"
		End If
		Me.Text = Text1
	End Sub

	Event OKchange(ByVal areasIndexs As Byte())
	''' <summary>
	''' Collects the indices of the checked boxes in ascending order and raises OKchange with them.
	''' The array may be empty.
	''' </summary>
	Sub okBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim areasIndexs(-1) As Byte
		Dim Index1 As Byte
		For Index1 = 0 To areaCBs.Length - 1
			If areaCBs(Index1).Checked Then
				areasIndexs = publicFunction.byteAddtoBytes(Index1, areasIndexs)
			End If
		Next Index1
		RaiseEvent OKchange(areasIndexs)
	End Sub


End Class
