<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClosingDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClosingDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdNoToAll = New System.Windows.Forms.Button
        Me.cmdYesToAll = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdAskEach = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdNoToAll, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdYesToAll, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdAskEach, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(30, 52)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(410, 36)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cmdNoToAll
        '
        Me.cmdNoToAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdNoToAll.DialogResult = System.Windows.Forms.DialogResult.No
        Me.cmdNoToAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdNoToAll.Location = New System.Drawing.Point(101, 4)
        Me.cmdNoToAll.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdNoToAll.Name = "cmdNoToAll"
        Me.cmdNoToAll.Size = New System.Drawing.Size(85, 28)
        Me.cmdNoToAll.TabIndex = 1
        Me.cmdNoToAll.Text = "&No to All"
        Me.ToolTip1.SetToolTip(Me.cmdNoToAll, "Save none of them")
        '
        'cmdYesToAll
        '
        Me.cmdYesToAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdYesToAll.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdYesToAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdYesToAll.Location = New System.Drawing.Point(4, 4)
        Me.cmdYesToAll.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdYesToAll.Name = "cmdYesToAll"
        Me.cmdYesToAll.Size = New System.Drawing.Size(89, 28)
        Me.cmdYesToAll.TabIndex = 0
        Me.cmdYesToAll.Text = "&Yes to All"
        Me.ToolTip1.SetToolTip(Me.cmdYesToAll, "Save all of them")
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(331, 4)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 28)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "Cancel all window closings")
        '
        'cmdAskEach
        '
        Me.cmdAskEach.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdAskEach.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.cmdAskEach.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAskEach.Location = New System.Drawing.Point(194, 4)
        Me.cmdAskEach.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdAskEach.Name = "cmdAskEach"
        Me.cmdAskEach.Size = New System.Drawing.Size(129, 28)
        Me.cmdAskEach.TabIndex = 2
        Me.cmdAskEach.Text = "&Ask About Each"
        Me.ToolTip1.SetToolTip(Me.cmdAskEach, "Ask me about each one")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(443, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Do you want to save the 3 modified analyses before closing them?"
        '
        'ClosingDialog
        '
        Me.AcceptButton = Me.cmdYesToAll
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(471, 103)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ClosingDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Un-saved analyses will be lost!"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdYesToAll As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdAskEach As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdNoToAll As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
