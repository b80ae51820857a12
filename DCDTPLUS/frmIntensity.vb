''' <summary>
''' Lets the user choose between true absorbance and a pseudo absorbance taken from the sample or
''' reference intensity channel, and whether intensity is written, storing each choice directly in
''' the shared gscnCurrentScans object. Load reads the current settings into the controls, and each
''' change handler writes back.
''' </summary>
Public Class frmIntensity

    ''' <summary>
    ''' Suppresses the option handlers while the options are set in code, so loading does not write
    ''' values back.
    ''' </summary>
    Private IsInitializing As Boolean

    Public Sub New()
        IsInitializing = True
        InitializeComponent()
        IsInitializing = False
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.Close()
    End Sub

    Private Sub optTrue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTrue.CheckedChanged
        If IsInitializing Then Exit Sub
        If optTrue.Checked Then
            gscnCurrentScans.PseudoAbsorbance = False
        End If
    End Sub

    Private Sub optSample_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSample.CheckedChanged
        If IsInitializing Then Exit Sub
        If optSample.Checked Then
            gscnCurrentScans.PseudoAbsorbance = True
            ' Channel 0 pairs with the sample option and 1 with the reference option, matching how
            ' Load restores them.
            gscnCurrentScans.IntensityChannel = 0
        End If
    End Sub

    Private Sub optReference_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optReference.CheckedChanged
        If IsInitializing Then Exit Sub
        If optReference.Checked Then
            gscnCurrentScans.PseudoAbsorbance = True
            gscnCurrentScans.IntensityChannel = 1
        End If
    End Sub

    Private Sub frmIntensity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = gfrmMainForm.Icon
        IsInitializing = True
        If gscnCurrentScans.PseudoAbsorbance Then
            ' Any channel other than 0 is shown as the reference option.
            If gscnCurrentScans.IntensityChannel = 0 Then
                optSample.Checked = True
            Else
                optReference.Checked = True
            End If
        Else
            optTrue.Checked = True
        End If
        chkWrite.Checked = gscnCurrentScans.WriteIntensity
        IsInitializing = False
        ' The help file is expected in the application's startup folder.
        Me.HelpProvider1.HelpNamespace = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "dcdt+.chm"
        NUMINPUT.SetFormSize(Me, ReSize1)
    End Sub

    Private Sub chkWrite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWrite.CheckedChanged
        gscnCurrentScans.WriteIntensity = chkWrite.Checked
    End Sub
End Class
