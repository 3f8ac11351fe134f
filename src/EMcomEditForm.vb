''' <summary>
''' The mail-domain twin of areaEditForm: one check box per domain of EMcomMan, at the domain's
''' index; OK raises OKchange with the checked indexes in ascending order.
''' </summary>
Public Class EMcomEditForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Filled by addEMcoms; the box at index i shows domain i of the EMcomMan, so box indexes are
    ''' domain byte indexes.
    ''' </summary>
    Public EMcomCBs As CheckBox()

    ''' <summary>
    ''' Clears every box, then checks each listed index; addEMcoms must have run first so that
    ''' EMcomCBs is set.
    ''' </summary>
    Public Sub setEMcoms(ByVal EMcomIndexs() As Byte)
        For Each cb As CheckBox In EMcomCBs
            cb.Checked = False
        Next
        For Each i As Byte In EMcomIndexs
            EMcomCBs(i).Checked = True
        Next
    End Sub

    Sub addEMcoms(ByVal m As EMcomMan, ByVal columnLength As Integer)
        Dim newCBs(m.EMcoms.Length - 1) As CheckBox
        For i As Integer = 0 To newCBs.Length - 1
            newCBs(i) = New CheckBox
            With newCBs(i)
                .Size = New Size(100, 18)
                ' Places columnLength boxes to a row, 120 px apart across and 30 px down; with
                ' columnLength 3, box 4 sits at (140, 50).
                .Location = New Point((i Mod columnLength) * 120 + 20, (i \ columnLength) * 30 + 20)
                .Text = m.EMcoms(i)
                .Checked = True
                ' The handler is attached after Checked is set, so filling the boxes does not
                ' retitle the form.
                AddHandler .CheckedChanged, AddressOf EMcomCB_CheckedChanged
            End With
        Next
        Me.Controls.AddRange(newCBs)
        EMcomCBs = newCBs
        AddHandler OKBT.Click, AddressOf okBT_Click
    End Sub

    Sub EMcomCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim checkedCount As Integer
        For Each cb As CheckBox In EMcomCBs
            If cb.Checked Then checkedCount += 1
        Next
        ' The title reads "all" when every box is checked, and otherwise the number checked.
        If checkedCount = EMcomCBs.Length Then
            Me.Text = "邮件服务域：全部"
        Else
            Me.Text = "邮件服务域：" & checkedCount & "个"
        End If
    End Sub

    Event OKchange(ByVal EMcomIndexs As Byte())
    Sub okBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Starts empty, so OK with no box checked raises an empty array.
        Dim EMcomIndexs(-1) As Byte
        For i As Byte = 0 To EMcomCBs.Length - 1
            If EMcomCBs(i).Checked Then EMcomIndexs = byteAddtoBytes(i, EMcomIndexs)
        Next
        RaiseEvent OKchange(EMcomIndexs)
    End Sub

End Class
