''' <summary>
''' Shows the parameter cross-correlation matrix that WNLLSQClass.FillCorrelationGrid writes into
''' Grid1 (WNLLSQClass.ShowCorrelations opens it).
''' </summary>
Friend Class Correlation
    Inherits System.Windows.Forms.Form

    Friend WithEvents Grid1 As System.Windows.Forms.DataGridView
    Friend WithEvents OkButton As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.Grid1 = New System.Windows.Forms.DataGridView
        Me.OkButton = New System.Windows.Forms.Button
        Me.Grid1.AllowUserToAddRows = False
        Me.Grid1.AllowUserToDeleteRows = False
        Me.Grid1.ReadOnly = True
        Me.Grid1.RowHeadersWidth = 200
        Me.Grid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid1.Name = "Grid1"
        Me.OkButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Text = "&Ok"
        ' AcceptButton lets the Enter key close the form through OkButton_Click, even while the
        ' read-only grid has focus.
        Me.AcceptButton = Me.OkButton
        Me.ClientSize = New System.Drawing.Size(640, 260)
        ' Docking is laid out from the last added control back, so OkButton takes the bottom strip
        ' first and Grid1 fills the remaining space.
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.OkButton)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = WGNLLS1.TheProgram & " - Parameter cross-correlations"
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' When shown with ShowDialog, Close only hides the form and ends the dialog; when shown
        ' with Show, it also disposes the form.
        Me.Close()
    End Sub
End Class
