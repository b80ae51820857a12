' Form event handlers that write user actions and the current fitting setup to the rich-text log.
' They also paste the selected graph into the log, set the log's zoom and let a click on a data
' point rebin a histogram.
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials.EventArg
Imports LarcomAndYoung.Windows.Forms.ReSize

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private be As Integer
    Private bj As Boolean

    ''' <summary>
    ''' Builds one sentence from Fit's settings; bj makes it log only on the first call, for as long
    ''' as bj stays True.
    ''' </summary>
    Friend Sub LogFitModel()
        If bj Then Exit Sub
        bj = True
        Dim s As String
        s = "Current fitting model is " & Format(Fit.NumSpecies, "") & " species, fitting the "
        If Fit.FitDCDT Then
            s = s & "dc/dt"
        Else
            s = s & "g(s*)"
        End If
        s = s & " data, using the "
        If Fit.ImprovedMethod Then
            s = s & "improved"
        Else
            s = s & "classic"
        End If
        s = s & " method. "

        s = s & "The species molecular parameters are sedimentation coefficient and "
        If Fit.DoMW Then
            s = s & "molecular mass (in "
            If Fit.kDaUnits = GofSFit.MWUnitsEnum.Buoyant Then
                s = s & "buoyant mass units)."
            ElseIf Fit.kDaUnits = GofSFit.MWUnitsEnum.SoverD Then
                s = s & "s/D units)."
            Else
                s = s & "true mass units)."
            End If
        Else
            s = s & "diffusion coefficient."
        End If

        AddtoLog(s)
    End Sub

    Private Sub cmdAddGraphToLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddGraphToLog.Click
        Me.AddtoLog("Pasted '" & Me.cmbGraphList.SelectedItem.ToString & "' graph into log." & crlf)
        ' Converts the log's pixel width to 1/2540-inch units, e.g. 960 px at 96 dpi gives 25400;
        ' the graph height is two thirds of the width.
        Dim graphWidth As Integer = CInt(2540 * (rtbLog.ClientRectangle.Width / rtbLog.DpiX))
        rtbLog.AppendGraph(graphWidth, CInt(2.0F * graphWidth / 3.0F), graVarious)
        rtbLog.AppendTextLine("")
        IsDirty = True

    End Sub

    Private Sub chkUseTrueMean_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseTrueMean.CheckedChanged
        ' Changes made while initializing or while mblnSettingButtons is set are not logged.
        If IsInitializing Then Exit Sub
        If Me.mblnSettingButtons Then Exit Sub
        If Me.chkUseTrueMean.Checked Then
            Me.AddtoLog("Turned on 'Use true mean time' option for dc/dt calculations")
        Else
            Me.AddtoLog("Turned off 'Use true mean time' option for dc/dt calculations")
        End If

    End Sub

    Private Sub spnLogZoom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnLogZoom.ValueChanged
        ' The spin value is a percentage: 150 gives a zoom factor of 1.5.
        Me.rtbLog.ZoomFactor = Convert.ToSingle(spnLogZoom.Value) / 100.0F

    End Sub

    Private Sub graVarious_PeDataHotSpot(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.DataHotSpotEventArgs) Handles graVarious.PeDataHotSpot
        If Me.cmbGraphList.SelectedIndex = 4 Then
            ' The prompt defaults to the current point count; Val returns 0 for a cancelled or
            ' non-numeric entry, which fails the bins > 9 test and beeps.
            Dim bins As Integer = Val(InputBox("Input the desired total number of bins in the histogram (this should be an even number, minimum 10).", "Histogram options", Format(graVarious.PeData.Points, "")))
            If bins > 9 Then
                Me.Fit.ResidualPlotHistogram(bins, graVarious)
            Else
                Beep()
            End If
        End If
    End Sub

End Class
