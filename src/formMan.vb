''' <summary>
''' Keeps the program's windows. Child forms are the dialogs of the main window, owned by it; parent
''' forms are windows of their own. A registered form closed by the user is hidden, not disposed, so
''' it can be shown again.
''' </summary>
Public Class formMan
    Public mainForm As Form
    Public Sub New(ByVal mainForm As Form)
        Me.mainForm = mainForm
    End Sub
    Public Sub addChildForm(ByVal f As Form)
        f.ShowInTaskbar = False
        AddHandler f.FormClosing, AddressOf form_FormClosing
    End Sub
    Public Sub addParentForm(ByVal f As Form)
        AddHandler f.FormClosing, AddressOf form_FormClosing
    End Sub
    Public Sub showMainForm()
        mainForm.Show()
    End Sub
    Public Sub showChildForm(ByVal f As Form)
        f.Owner = mainForm
        showParentForm(f)
    End Sub
    Public Sub showParentForm(ByVal f As Form)
        f.Show()
        f.Activate()
    End Sub
    ''' <summary>
    ''' Only a close by the user is turned into hiding; when the main window closes, its dialogs go.
    ''' </summary>
    Private Sub form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        If e.CloseReason <> CloseReason.UserClosing And e.CloseReason <> CloseReason.None Then Exit Sub
        e.Cancel = True
        CType(sender, Form).Hide()
    End Sub
End Class
