Public Class ClosingDialog

    Friend DirtyCount As Integer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYesToAll.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdNoToAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNoToAll.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub cmdAskEach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAskEach.Click
        ' Ignore is the result that means ask about each window, so callers must check for it.
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs when the dialog loads (Mono may not activate it) and on every activation, and replaces
    ''' the designer text, so DirtyCount must be set before the dialog is shown.
    ''' </summary>
    Private Sub ClosingDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load, Me.Activated
        Me.Label1.Text = "Do you want to save the " & Format(Me.DirtyCount) & " modified analyses before closing them?"
    End Sub
End Class
