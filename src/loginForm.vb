Public Class loginForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Only lays out the designer controls; no handlers are attached here.
	''' </summary>
	Public Sub New()
		MyBase.New()
  
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
End Class
