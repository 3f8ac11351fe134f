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
		Dim i As Integer
		For i = 0 To areaCBs.Length - 1
			areaCBs(i).Checked = False
		Next i

		For i = 0 To areasIndexs.Length - 1
			areaCBs(areasIndexs(i)).Checked = True
		Next i
	End Sub

	''' <summary>
	''' Lays the boxes out in a grid of columnLength columns. For example, with columnLength 5,
	''' index 7 goes to row 1, column 2, at (180, 50). Every box starts checked, which matches the
	''' designer's initial title.
	''' </summary>
	Sub addAreas(ByVal m As areaMan, ByVal columnLength As Integer)
		Dim newAreaCBs(m.areaGrps.Length - 1) As CheckBox
		Dim i, rowIndex, columnIndex, lastX, lastY As Integer
		For i = 0 To newAreaCBs.Length - 1
			newAreaCBs(i) = New CheckBox
			With newAreaCBs(i)
				.Size = New Size(64, 18)
				rowIndex = i \ columnLength
				columnIndex = i Mod columnLength
				lastX = columnIndex * 80 + 20
				lastY = rowIndex * 30 + 20
				.Location = New Point(lastX, lastY)
				.Text = m.areaGrps(i).name
				.Checked = True
				AddHandler newAreaCBs(i).CheckedChanged, AddressOf areaCB_CheckedChanged
			End With
		Next i
		Me.Controls.AddRange(newAreaCBs)
		areaCBs = newAreaCBs
		AddHandler OKBT.Click, AddressOf okBT_Click
	End Sub

	''' <summary>
	''' Recounts all boxes on every change and sets the title to either all regions or the number of
	''' regions checked.
	''' </summary>
	Sub areaCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim i, checkedCount As Integer
		For i = 0 To areaCBs.Length - 1
			If areaCBs(i).Checked Then
				checkedCount = checkedCount + 1
			End If
		Next i
		Dim title As String
		title = "地区："
		If checkedCount = areaCBs.Length Then '判定是否为全部地区
			title = title & "全部地区"
		Else
			title = title & Trim(Str(checkedCount)) & "个地区"
		End If
		Me.Text = title
	End Sub

	Event OKchange(ByVal areasIndexs As Byte())
	''' <summary>
	''' Collects the indices of the checked boxes in ascending order and raises OKchange with them.
	''' The array may be empty.
	''' </summary>
	Sub okBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim areasIndexs(-1) As Byte
		Dim i As Byte
		For i = 0 To areaCBs.Length - 1
			If areaCBs(i).Checked Then
				areasIndexs = publicFunction.byteAddtoBytes(i, areasIndexs)
			End If
		Next i
		RaiseEvent OKchange(areasIndexs)
	End Sub


End Class
