Public Class StatisticForm
	Inherits System.Windows.Forms.Form
	
	Public Sub New()
		MyBase.New()
  
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		
		'Add any initialization after the InitializeComponent() call
		addToNew()
        
	End Sub

	Public pro As Pro
    ''' <summary>
    ''' Fills the list from the manager's files; when there are none, pro and files are set to
    ''' Nothing, which callers read as no day files.
    ''' </summary>
    Public Sub loadPro(ByVal pro As Pro)
		Me.pro = pro
		files = pro.StatisticMan.getFiles
		Dim names() As String = pro.StatisticMan.getFileNames

	If names.Length = 0 Then
			Me.pro = Nothing
			files = Nothing
			Exit Sub
		End If	
		
		Me.pro = pro
		statisticList.Items.Clear()
		' openBT_Click uses the selected index into files, so these names must be in the same
		' order as the paths from getFiles.
		statisticList.Items.AddRange(names)
		Me.Refresh()
		Me.Text = "日搜索统计 - 共" & Trim(Str(names.Length)) & "个"
	End Sub
	
	''' <summary>
	''' Attaches the button handlers once, from the constructor.
	''' </summary>
	Private Sub addToNew
		Addhandler openBT.Click,AddressOf openBT_Click
		Addhandler cancelBT.Click,AddressOf cancelBT_Click
    End Sub

    Public Sub openBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim index As Integer = statisticList.SelectedIndex
        If index = -1 Then
            MsgBox("还没有选择日统计项")
            Exit Sub
        End If
        
        ' Reads the chosen day's file and passes the result to whoever handles
        ' statisticSelectChange.
        Dim sta As New Statistic(files(index))
        RaiseEvent statisticSelectChange(Me,sta) 
    End Sub
    
    
    Public files() As String
    Public Event statisticSelectChange(ByVal sender As StatisticForm, ByVal s As Statistic)
    
    Public Sub cancelBT_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    
    
End Class
