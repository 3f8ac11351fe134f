Partial Public Class newProForm

    ''' <summary>
    ''' Builds the designer controls first, because addToNew and the property setters write to
    ''' labels that exist only after InitializeComponent.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

        addToNew()


    End Sub

    Public areaMan As New areaMan

    ''' <summary>
    ''' This is the default save folder. The field initializer skips the setter, so pathLab keeps
    ''' its designer text until savePath is assigned.
    ''' </summary>
    Dim savePathTmp As String = "E:\searchData"
    Public Property savePath() As String
        Get
            savePath = savePathTmp
        End Get
        Set(ByVal Value As String)
            savePathTmp = Value
            Me.pathLab.Text = "路径：" + Value
        End Set
    End Property

    Dim areaGrpIndexsTmp() As Byte
    Dim EMcomIndexsTmp() As Byte
    ''' <summary>
    ''' Each index setter refreshes its own count label. It refreshes the depth label only once the
    ''' other array is also set, since getSearchLength reads both.
    ''' </summary>
    Public Property areaGrpIndexs() As Byte()
        Get
            areaGrpIndexs = areaGrpIndexsTmp

        End Get
        Set(ByVal Value() As Byte)
            areaGrpIndexsTmp = Value
            areaLab.Text = "地区：" + Trim(Str(Value.Length)) + "个"
            If Not EMcomIndexsTmp Is Nothing Then
                searchLengthLab.Text = "深度：" + Trim(Str(getSearchLength()))
            End If
           
        End Set
    End Property

    Public Property EMcomIndexs() As Byte()
        Get
            EMcomIndexs = EMcomIndexsTmp

        End Get
        Set(ByVal Value() As Byte)
            EMcomIndexsTmp = Value
            EMcomLab.Text = "邮件服务域：" + Trim(Str(Value.Length)) + "个"

            If Not areaGrpIndexsTmp Is Nothing Then
                searchLengthLab.Text = "深度：" + Trim(Str(getSearchLength()))
            End If
            
        End Set
    End Property

    ''' <summary>
    ''' Depth is domains times area strings times 5, where areaMan expands the group indexes into
    ''' area strings. For example, 2 domains and 6 strings give 60.
    ''' </summary>
    Function getSearchLength() As Integer
        Dim areaStrs As String()
        areaStrs = areaMan.getAreaStrs(areaGrpIndexs)
        getSearchLength = EMcomIndexsTmp.Length * areaStrs.Length * 5
    End Function

    Sub addToNew()
    End Sub

    Sub setSearchLength(ByVal sl As Long)

        searchLengthLab.Text = "深度：" + Trim(Str(sl))
      
    End Sub
    ''' <summary>
    ''' Areas are assigned before domains, so by the second assignment both arrays exist and the
    ''' depth label is refreshed.
    ''' </summary>
    Sub newPro()

        Me.keyWordTB.Text = ""
        areaGrpIndexs = proPublic.myAreaMan.makeDefaultAreaIndexs()
        EMcomIndexs = proPublic.myEMcomMan.makeDefaultEMcomIndexs()

        savePath = "E:\searchData"

        BaiduRB.Checked = True

    End Sub
    Private Sub pathEditBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pathEditBT.Click
        Dim dia As New FolderBrowserDialog()
        dia.Description = "选择项目保存目录"
        dia.ShowDialog()
        ' An empty selection, such as after cancelling, keeps the current path.
        If dia.SelectedPath = "" Then
            Exit Sub
        Else
            savePath = dia.SelectedPath
        End If


    End Sub
End Class
