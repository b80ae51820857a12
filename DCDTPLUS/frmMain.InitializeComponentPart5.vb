#Region " Imported Namespaces "

Imports System
Imports System.Math
Imports System.Windows.Forms
Imports System.Runtime.InteropServices     ' Needed for the DLLImport attributes, for using Win32 APIs.
Imports System.Text                        ' Needed for StringBuilder class.
Imports Gigasoft.ProEssentials.Enums       ' Needed (??) for object interaction with ProE.
Imports MyControls
Imports System.Drawing

#End Region

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.fraDataType.TabStop = False
        Me.fraDataType.Text = "Data type"
        Me.fraLoadOptions.BackColor = System.Drawing.SystemColors.Control
        Me.fraLoadOptions.Controls.Add(Me.spnLoadEveryN)
        Me.fraLoadOptions.Controls.Add(Me.txtSpikeThreshold)
        Me.fraLoadOptions.Controls.Add(Me.chkDespike)
        Me.fraLoadOptions.Controls.Add(Me.chkLoadEveryN)
        Me.fraLoadOptions.Controls.Add(Me._lblAny_0)
        Me.fraLoadOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLoadOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.fraLoadOptions, "hs860.html")
        Me.HelpProvider1.SetHelpNavigator(Me.fraLoadOptions, System.Windows.Forms.HelpNavigator.Topic)
        Me.fraLoadOptions.Location = New System.Drawing.Point(32, 361)
        Me.fraLoadOptions.Name = "fraLoadOptions"
        Me.fraLoadOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.fraLoadOptions, True)
        Me.fraLoadOptions.Size = New System.Drawing.Size(270, 101)
        Me.fraLoadOptions.TabIndex = 6
        Me.fraLoadOptions.TabStop = False
        Me.fraLoadOptions.Text = "Data loading options"
        Me._lblAny_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblAny_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblAny_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblAny_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblAny_0.Location = New System.Drawing.Point(240, 66)
        Me._lblAny_0.Name = "_lblAny_0"
        Me._lblAny_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblAny_0.Size = New System.Drawing.Size(26, 18)
        Me._lblAny_0.TabIndex = 88
        Me._lblAny_0.Text = "OD"
        Me._pbMeniscusMarker_1.BackColor = System.Drawing.Color.Red
        Me._pbMeniscusMarker_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._pbMeniscusMarker_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._pbMeniscusMarker_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._pbMeniscusMarker_1.Location = New System.Drawing.Point(224, 105)
        Me._pbMeniscusMarker_1.Name = "_pbMeniscusMarker_1"
        Me._pbMeniscusMarker_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._pbMeniscusMarker_1.Size = New System.Drawing.Size(2, 352)
        Me._pbMeniscusMarker_1.TabIndex = 188
        Me._pbMeniscusMarker_1.TabStop = False
        Me._pbMeniscusMarker_1.Visible = False
        Me.Panel0.Controls.Add(Me.GroupBox1)
        Me.Panel0.Controls.Add(Me.cmdLoad)
        Me.Panel0.Controls.Add(Me.cmdReplaceScans)
        Me.Panel0.Controls.Add(Me.cmdAddMoreScans)
        Me.Panel0.Controls.Add(Me.cmdRemoveScans)
        Me.Panel0.Controls.Add(Me.fraLoadOptions)
        Me.Panel0.Controls.Add(Me.cmdClaverie)
        Me.Panel0.Controls.Add(Me.txtComment)
        Me.Panel0.Controls.Add(Me.lstFileList)
        Me.Panel0.Controls.Add(Me.lbl_Any_20)
        Me.Panel0.Controls.Add(Me.lstFilesUsed)
        Me.Panel0.Controls.Add(Me._lblAny_9)
        Me.Panel0.Controls.Add(Me._lblAny_1)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel0, "hs780.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel0, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel0.Location = New System.Drawing.Point(0, 0)
        Me.Panel0.Name = "Panel0"
        Me.HelpProvider1.SetShowHelp(Me.Panel0, True)
        Me.Panel0.Size = New System.Drawing.Size(686, 566)
        Me.Panel0.TabIndex = 185
        Me.GroupBox1.Controls.Add(Me.chkPreselect)
        Me.GroupBox1.Controls.Add(Me.fraDataType)
        Me.GroupBox1.Controls.Add(Me.fraCell)
        Me.HelpProvider1.SetHelpKeyword(Me.GroupBox1, "hs790.html")
        Me.HelpProvider1.SetHelpNavigator(Me.GroupBox1, System.Windows.Forms.HelpNavigator.Topic)
        Me.GroupBox1.Location = New System.Drawing.Point(32, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.HelpProvider1.SetShowHelp(Me.GroupBox1, True)
        Me.GroupBox1.Size = New System.Drawing.Size(268, 137)
        Me.GroupBox1.TabIndex = 149
        Me.GroupBox1.TabStop = False
        Me.Panel1.Controls.Add(Me._pbMeniscusMarker_1)
        Me.Panel1.Controls.Add(Me.fraDataMarking)
        Me.Panel1.Controls.Add(Me.graSetMeniscus)
        Me.Panel1.Controls.Add(Me.graScans3D)
        Me.Panel1.Controls.Add(Me._pbMeniscusMarker_0)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel1, "hs890.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel1, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.HelpProvider1.SetShowHelp(Me.Panel1, True)
        Me.Panel1.Size = New System.Drawing.Size(686, 566)
        Me.Panel1.TabIndex = 186
        Me.Panel2.Controls.Add(Me.fraDCDTAdjust)
        Me.Panel2.Controls.Add(Me.graDCDTAll)
        Me.Panel2.Controls.Add(Me.fraDcdtOptions)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel2, "hs950.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel2, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.HelpProvider1.SetShowHelp(Me.Panel2, True)
        Me.Panel2.Size = New System.Drawing.Size(686, 566)
        Me.Panel2.TabIndex = 187
        Me.Panel3.Controls.Add(Me.graDCDTAvg)
        Me.Panel3.Controls.Add(Me._txtGsLimits_1)
        Me.Panel3.Controls.Add(Me._chkConvertS20w_1)
        Me.Panel3.Controls.Add(Me._txtGsLimits_0)
        Me.Panel3.Controls.Add(Me.chkGofSRange)
        Me.Panel3.Controls.Add(Me.fraAdjustAvg)
        Me.Panel3.Controls.Add(Me._lblAny_17)
        Me.Panel3.Controls.Add(Me.fraAverageDisplay)
        Me.Panel3.Controls.Add(Me.fraDeltaS)
        Me.Panel3.Controls.Add(Me._lblAny_18)
        Me.Panel3.Controls.Add(Me.pbGofSLimit)
        Me.Panel3.Controls.Add(Me.pbRezeroDCDT)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel3, "hs970.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel3, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.HelpProvider1.SetShowHelp(Me.Panel3, True)
        Me.Panel3.Size = New System.Drawing.Size(686, 566)
        Me.Panel3.TabIndex = 188
        Me.Panel4.Controls.Add(Me._chkConvertS20w_2)
        Me.Panel4.Controls.Add(Me.chkNormalize)
        Me.Panel4.Controls.Add(Me.cmdShowAverages)
        Me.Panel4.Controls.Add(Me.graGofS)
        Me.Panel4.Controls.Add(Me.fraAdjustGs)
        Me.Panel4.Controls.Add(Me.fraGsDisplay)
        Me.Panel4.Controls.Add(Me.cmdIntegrate)
        Me.Panel4.Controls.Add(Me.chkBroadAlgorithm)
        Me.Panel4.Controls.Add(Me.pbIntegrateLimit)
        Me.Panel4.Controls.Add(Me.pbRezeroGs)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel4, "hs1020.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel4, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.HelpProvider1.SetShowHelp(Me.Panel4, True)
        Me.Panel4.Size = New System.Drawing.Size(686, 566)
        Me.Panel4.TabIndex = 189
        Me.Panel5.Controls.Add(Me.fraVBar)
        Me.Panel5.Controls.Add(Me.fraOptions)
        Me.Panel5.Controls.Add(Me.fraMWUnits)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel5, "hs1070.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel5, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.HelpProvider1.SetShowHelp(Me.Panel5, True)
        Me.Panel5.Size = New System.Drawing.Size(686, 566)
        Me.Panel5.TabIndex = 190
        Me.Panel6.Controls.Add(Me.grpGuessOptions)
        Me.Panel6.Controls.Add(Me.grpFitRange)
        Me.Panel6.Controls.Add(Me.graSetRange)
        Me.Panel6.Controls.Add(Me.pbRangeMarker)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel6, "hs1150.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel6, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.HelpProvider1.SetShowHelp(Me.Panel6, True)
        Me.Panel6.Size = New System.Drawing.Size(686, 566)
        Me.Panel6.TabIndex = 191
        Me.grpGuessOptions.Controls.Add(Me._optInitSpecies_0)
        Me.grpGuessOptions.Controls.Add(Me._optInitSpecies_1)
        Me.grpGuessOptions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpGuessOptions.Location = New System.Drawing.Point(146, 2)
        Me.grpGuessOptions.Name = "grpGuessOptions"
        Me.grpGuessOptions.Size = New System.Drawing.Size(528, 62)
        Me.grpGuessOptions.TabIndex = 205
        Me.grpGuessOptions.TabStop = False
        Me.grpGuessOptions.Text = "Species properties updating"
        Me.grpFitRange.Controls.Add(Me.txtFitRight)
        Me.grpFitRange.Controls.Add(Me.txtFitLeft)
        Me.grpFitRange.Controls.Add(Me.Label1)
        Me.grpFitRange.Controls.Add(Me.Label2)
        Me.grpFitRange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpFitRange.Location = New System.Drawing.Point(6, 2)
        Me.grpFitRange.Name = "grpFitRange"
        Me.grpFitRange.Size = New System.Drawing.Size(134, 62)
        Me.grpFitRange.TabIndex = 204
        Me.grpFitRange.TabStop = False
        Me.grpFitRange.Text = "Fitting range"
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(55, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(17, 15)
        Me.Label1.TabIndex = 155
        Me.Label1.Text = "to"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(118, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(15, 15)
        Me.Label2.TabIndex = 156
        Me.Label2.Text = "S"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Panel7.Controls.Add(Me._lblGuess1_1)
        Me.Panel7.Controls.Add(Me._lblGuess3_1)
        Me.Panel7.Controls.Add(Me._lblGuess2_1)
        Me.Panel7.Controls.Add(Me.cmdPage2)
        Me.Panel7.Controls.Add(Me.cmdSetBounds)
        Me.Panel7.Controls.Add(Me.cmdCancelGuesses)
        Me.Panel7.Controls.Add(Me._lblGuess1_0)
        Me.Panel7.Controls.Add(Me._lblGuess3_0)
        Me.Panel7.Controls.Add(Me._lblGuess2_0)
        Me.Panel7.Controls.Add(Me.fraConvControl)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel7, "hs1160.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel7, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.HelpProvider1.SetShowHelp(Me.Panel7, True)
        Me.Panel7.Size = New System.Drawing.Size(686, 566)
        Me.Panel7.TabIndex = 192
        Me._lblGuess1_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblGuess1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGuess1_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblGuess1_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGuess1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblGuess1_1.Location = New System.Drawing.Point(350, 20)
        Me._lblGuess1_1.Name = "_lblGuess1_1"
        Me._lblGuess1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblGuess1_1.Size = New System.Drawing.Size(106, 22)
        Me._lblGuess1_1.TabIndex = 174
        Me._lblGuess1_1.Text = "Parameter"
        Me._lblGuess1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblGuess1_1.Visible = False
        Me._lblGuess3_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblGuess3_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGuess3_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblGuess3_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGuess3_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me._lblGuess3_1, "hlp_fit_control.html")
        Me.HelpProvider1.SetHelpNavigator(Me._lblGuess3_1, System.Windows.Forms.HelpNavigator.Topic)
        Me._lblGuess3_1.Location = New System.Drawing.Point(566, 4)
        Me._lblGuess3_1.Name = "_lblGuess3_1"
        Me._lblGuess3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me._lblGuess3_1, True)
        Me._lblGuess3_1.Size = New System.Drawing.Size(80, 38)
        Me._lblGuess3_1.TabIndex = 175
        Me._lblGuess3_1.Text = "Fit this parameter?"
        Me._lblGuess3_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._lblGuess3_1.Visible = False
        Me._lblGuess2_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblGuess2_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblGuess2_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblGuess2_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblGuess2_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me._lblGuess2_1, "hlp_input_parameter.html")
        Me.HelpProvider1.SetHelpNavigator(Me._lblGuess2_1, System.Windows.Forms.HelpNavigator.Topic)
        Me._lblGuess2_1.Location = New System.Drawing.Point(470, 20)
        Me._lblGuess2_1.Name = "_lblGuess2_1"
        Me._lblGuess2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me._lblGuess2_1, True)
        Me._lblGuess2_1.Size = New System.Drawing.Size(80, 17)
        Me._lblGuess2_1.TabIndex = 176
        Me._lblGuess2_1.Text = "Value"
        Me._lblGuess2_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me._lblGuess2_1.Visible = False
        Me.Panel8.Controls.Add(Me.tabFitMon)
        Me.Panel8.Controls.Add(Me._lblFitMon5_2)
        Me.Panel8.Controls.Add(Me._lblFitMon5_0)
        Me.Panel8.Controls.Add(Me.lblIterNum)
        Me.Panel8.Controls.Add(Me.lblFitStatus)
        Me.Panel8.Controls.Add(Me.cmdSimulate)
        Me.Panel8.Controls.Add(Me.cmdCancelFit)
        Me.Panel8.Controls.Add(Me.cmdNextIter)
        Me.Panel8.Controls.Add(Me.cmdFit)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel8, "hs1240.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel8, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.HelpProvider1.SetShowHelp(Me.Panel8, True)
        Me.Panel8.Size = New System.Drawing.Size(686, 566)
        Me.Panel8.TabIndex = 193
        Me._lblFitMon5_2.AutoSize = True
        Me._lblFitMon5_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblFitMon5_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblFitMon5_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblFitMon5_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblFitMon5_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me._lblFitMon5_2, "hlp_fit_monitor4.html")
        Me.HelpProvider1.SetHelpNavigator(Me._lblFitMon5_2, System.Windows.Forms.HelpNavigator.Topic)
        Me._lblFitMon5_2.Location = New System.Drawing.Point(0, 9)
        Me._lblFitMon5_2.Name = "_lblFitMon5_2"
        Me._lblFitMon5_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me._lblFitMon5_2, True)
        Me._lblFitMon5_2.Size = New System.Drawing.Size(52, 17)
        Me._lblFitMon5_2.TabIndex = 178
        Me._lblFitMon5_2.Text = "Status:"
        Me._lblFitMon5_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._lblFitMon5_0.AutoSize = True
        Me._lblFitMon5_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblFitMon5_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblFitMon5_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblFitMon5_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblFitMon5_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblFitMon5_0.Location = New System.Drawing.Point(202, 9)
        Me._lblFitMon5_0.Name = "_lblFitMon5_0"
        Me._lblFitMon5_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblFitMon5_0.Size = New System.Drawing.Size(115, 17)
        Me._lblFitMon5_0.TabIndex = 177
        Me._lblFitMon5_0.Text = "Iteration number:"
        Me._lblFitMon5_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Panel9.Controls.Add(Me.fraPrintReport)
        Me.Panel9.Controls.Add(Me.cmdGraphBootstrap)
        Me.Panel9.Controls.Add(Me.dgParmsFixed)
        Me.Panel9.Controls.Add(Me.dgParmsFitted)
        Me.Panel9.Controls.Add(Me._fraFitStatistics_1)
        Me.Panel9.Controls.Add(Me.lblCorrelationMessage)
        Me.Panel9.Controls.Add(Me.cmdComputeConfidence)
        Me.Panel9.Controls.Add(Me.cmdViewCorr)
        Me.Panel9.Controls.Add(Me.cmdShowConstraint)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel9, "hs1360.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel9, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel9.Location = New System.Drawing.Point(0, 0)
        Me.Panel9.Name = "Panel9"
        Me.HelpProvider1.SetShowHelp(Me.Panel9, True)
        Me.Panel9.Size = New System.Drawing.Size(686, 566)
        Me.Panel9.TabIndex = 194
        Me.fraPrintReport.BackColor = System.Drawing.SystemColors.Control
        Me.fraPrintReport.Controls.Add(Me.chkGraphinReport)
        Me.fraPrintReport.Controls.Add(Me.cmdSendReportToClipboard)
        Me.fraPrintReport.Controls.Add(Me.cmdPrintReport)
        Me.fraPrintReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPrintReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.fraPrintReport, "hlp_results_x7.html")
        Me.HelpProvider1.SetHelpNavigator(Me.fraPrintReport, System.Windows.Forms.HelpNavigator.Topic)
        Me.fraPrintReport.Location = New System.Drawing.Point(512, 139)
        Me.fraPrintReport.Name = "fraPrintReport"
        Me.fraPrintReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.fraPrintReport, True)
        Me.fraPrintReport.Size = New System.Drawing.Size(146, 150)
        Me.fraPrintReport.TabIndex = 73
        Me.fraPrintReport.TabStop = False
        Me.fraPrintReport.Text = "Create Reports"
        Me.Panel10.Controls.Add(Me.cmdAddGraphToLog)
        Me.Panel10.Controls.Add(Me.cmdCopyGraph)
        Me.Panel10.Controls.Add(Me.cmdPrintGraph)
        Me.Panel10.Controls.Add(Me.cmbGraphList)
        Me.Panel10.Controls.Add(Me._lblAny_19)
        Me.Panel10.Controls.Add(Me.graVarious)
        Me.HelpProvider1.SetHelpKeyword(Me.Panel10, "hs1440.html")
        Me.HelpProvider1.SetHelpNavigator(Me.Panel10, System.Windows.Forms.HelpNavigator.Topic)
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.HelpProvider1.SetShowHelp(Me.Panel10, True)
        Me.Panel10.Size = New System.Drawing.Size(686, 566)
        Me.Panel10.TabIndex = 195
        Me.Timer1.Interval = 5000
        Me.lblUserPrompt.BackColor = System.Drawing.SystemColors.Control
        Me.lblUserPrompt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUserPrompt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserPrompt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblUserPrompt.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserPrompt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.lblUserPrompt, "hs190.html")
        Me.HelpProvider1.SetHelpNavigator(Me.lblUserPrompt, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblUserPrompt.Location = New System.Drawing.Point(3, 5)
        Me.lblUserPrompt.Name = "lblUserPrompt"
        Me.lblUserPrompt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.lblUserPrompt, True)
        Me.lblUserPrompt.Size = New System.Drawing.Size(354, 22)
        Me.lblUserPrompt.TabIndex = 187
        Me.lblUserPrompt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ReSize1.About = Nothing
        Me.ReSize1.AutoCenterFormOnLoad = False
        Me.ReSize1.Enabled = False
        Me.ReSize1.HostContainer = Me
        Me.ReSize1.InitialHostContainerHeight = 596.0R
        Me.ReSize1.InitialHostContainerWidth = 676.0R
        Me.ReSize1.Tag = Nothing
        Me.pnlNavStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlNavStatus.ContextMenuStrip = Me.mnuNavStatusContext
        Me.pnlNavStatus.Controls.Add(Me.cmdViewLog)
        Me.pnlNavStatus.Controls.Add(Me.lblUserPrompt)
        Me.pnlNavStatus.Controls.Add(Me.cmdUserLevel)
        Me.pnlNavStatus.Controls.Add(Me.cmdNext)
        Me.pnlNavStatus.Controls.Add(Me.cmdBack)
        Me.pnlNavStatus.Controls.Add(Me.ProgressBar1)
        Me.pnlNavStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlNavStatus.Location = New System.Drawing.Point(0, 562)
        Me.pnlNavStatus.Name = "pnlNavStatus"
        Me.pnlNavStatus.Size = New System.Drawing.Size(676, 34)
        Me.pnlNavStatus.TabIndex = 196
        Me.mnuNavStatusContext.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuNavStatusContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToggleNavStatusPanel})
        Me.mnuNavStatusContext.Name = "mnuNavStatusContext"
        Me.mnuNavStatusContext.Size = New System.Drawing.Size(465, 30)
        Me.mnuToggleNavStatusPanel.Image = CType(resources.GetObject("mnuToggleNavStatusPanel.Image"), System.Drawing.Image)
        Me.mnuToggleNavStatusPanel.Name = "mnuToggleNavStatusPanel"
        Me.mnuToggleNavStatusPanel.Size = New System.Drawing.Size(464, 26)
        Me.mnuToggleNavStatusPanel.Text = "Toggle this toolbar between top and bottom"
        Me.ProgressBar1.Location = New System.Drawing.Point(359, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(60, 24)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 188
        Me.mnuNavigationContextStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuNavigationContextStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGoTo, Me.ToolStripSeparator1, Me.mnuFileSave, Me.mnuFileClose, Me.mnuCloseAllButThis})
        Me.mnuNavigationContextStrip.Name = "mnuNavigationContextStrip"
        Me.mnuNavigationContextStrip.ShowCheckMargin = True
        Me.mnuNavigationContextStrip.Size = New System.Drawing.Size(335, 114)
        Me.mnuGoTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPage0, Me.mnuPage1, Me.mnuPage2, Me.mnuPage3, Me.mnuPage4, Me.ToolStripSeparator2, Me.mnuPage5, Me.mnuPage6, Me.mnuPage7, Me.mnuPage8, Me.mnuPage9, Me.mnuPage10})
        Me.mnuGoTo.Name = "mnuGoTo"
        Me.mnuGoTo.Size = New System.Drawing.Size(334, 26)
        Me.mnuGoTo.Text = "&Go to Page"
        Me.mnuPage0.Name = "mnuPage0"
        Me.mnuPage0.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage0.Text = "Load Raw Scans"
        Me.mnuPage1.Name = "mnuPage1"
        Me.mnuPage1.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage1.Text = "Set Meniscus && Data Region"
        Me.mnuPage2.Name = "mnuPage2"
        Me.mnuPage2.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage2.Text = "Select Scans to Analyze"
        Me.mnuPage3.Name = "mnuPage3"
        Me.mnuPage3.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage3.Text = "Calculate Average dc/dt Curve"
        Me.mnuPage4.Name = "mnuPage4"
        Me.mnuPage4.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage4.Text = "Calculate g(s*) Distribution"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(354, 6)
        Me.mnuPage5.Name = "mnuPage5"
        Me.mnuPage5.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage5.Text = "Select Fitting Model"
        Me.mnuPage6.Name = "mnuPage6"
        Me.mnuPage6.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage6.Text = "Set Initial Guesses on Graph"
        Me.mnuPage7.Name = "mnuPage7"
        Me.mnuPage7.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage7.Text = "Set/Alter Fitting Parameters"
        Me.mnuPage8.Name = "mnuPage8"
        Me.mnuPage8.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage8.Text = "Perform Least-Squares Fit"
        Me.mnuPage9.Name = "mnuPage9"
        Me.mnuPage9.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage9.Text = "Report Fit Results"
        Me.mnuPage10.Name = "mnuPage10"
        Me.mnuPage10.Size = New System.Drawing.Size(357, 26)
        Me.mnuPage10.Text = "Graph Fit Results"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(331, 6)
        Me.mnuFileSave.Image = My.Resources.Resources.saveHS
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.Size = New System.Drawing.Size(334, 26)
        Me.mnuFileSave.Text = "&Save This Analysis"
        Me.mnuFileClose.Name = "mnuFileClose"
        Me.mnuFileClose.Size = New System.Drawing.Size(334, 26)
        Me.mnuFileClose.Text = "&Close This Analysis"
        Me.mnuCloseAllButThis.Name = "mnuCloseAllButThis"
        Me.mnuCloseAllButThis.Size = New System.Drawing.Size(334, 26)
        Me.mnuCloseAllButThis.Text = "Close &All But This Analysis"
        Me.PrintDialog1.UseEXDialog = True
        CType(Me.rtbReport, System.Windows.Forms.TextBoxBase).BackColor = System.Drawing.SystemColors.Window
        CType(Me.rtbReport, System.Windows.Forms.RichTextBox).Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.rtbReport, System.Windows.Forms.Control).Location = New System.Drawing.Point(12, 29)
        CType(Me.rtbReport, System.Windows.Forms.Control).Name = "rtbReport"
        CType(Me.rtbReport, System.Windows.Forms.TextBoxBase).ReadOnly = True
        CType(Me.rtbReport, System.Windows.Forms.RichTextBox).ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        CType(Me.rtbReport, System.Windows.Forms.Control).Size = New System.Drawing.Size(653, 539)
        CType(Me.rtbReport, System.Windows.Forms.Control).TabIndex = 201
        CType(Me.rtbReport, System.Windows.Forms.RichTextBox).Text = ""
        Me.LogPanel.Controls.Add(Me.lblLogZoom)
        Me.LogPanel.Controls.Add(Me.spnLogZoom)
        Me.LogPanel.Controls.Add(Me.cmdPrintLog)
        Me.LogPanel.Controls.Add(Me.cmdCopyLog)
        Me.LogPanel.Controls.Add(Me.cmdExitLog)
        Me.LogPanel.Controls.Add(Me.rtbLog)
        Me.LogPanel.Location = New System.Drawing.Point(0, 0)
        Me.LogPanel.Name = "LogPanel"
        Me.LogPanel.Size = New System.Drawing.Size(677, 595)
        Me.LogPanel.TabIndex = 202
        Me.lblLogZoom.AutoSize = True
        Me.lblLogZoom.Location = New System.Drawing.Point(160, 566)
        Me.lblLogZoom.Name = "lblLogZoom"
        Me.lblLogZoom.Size = New System.Drawing.Size(117, 17)
        Me.lblLogZoom.TabIndex = 7
        Me.lblLogZoom.Text = "Magnification (%)"
        Me.lblLogZoom.TextAlign = System.Drawing.ContentAlignment.TopRight
        CType(Me.rtbLog, System.Windows.Forms.TextBoxBase).BackColor = System.Drawing.SystemColors.Window
        CType(Me.rtbLog, System.Windows.Forms.RichTextBox).Font = New System.Drawing.Font("Arial", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.rtbLog, System.Windows.Forms.Control).Location = New System.Drawing.Point(8, 7)
        CType(Me.rtbLog, System.Windows.Forms.Control).Name = "rtbLog"
        CType(Me.rtbLog, System.Windows.Forms.TextBoxBase).ReadOnly = True
        CType(Me.rtbLog, System.Windows.Forms.Control).Size = New System.Drawing.Size(662, 545)
        CType(Me.rtbLog, System.Windows.Forms.Control).TabIndex = 0
        CType(Me.rtbLog, System.Windows.Forms.RichTextBox).Text = ""
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(676, 596)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel0)
        Me.Controls.Add(Me.rtbReport)
        Me.Controls.Add(Me.pnlNavStatus)
        Me.Controls.Add(Me.LogPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me, "hs150.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 27)
        Me.MinimumSize = New System.Drawing.Size(447, 400)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.mnuFileListContextStrip.ResumeLayout(False)
        CType(Me.spnCell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnLoadEveryN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnSpecies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCell.ResumeLayout(False)
        CType(Me.dgParmsFixed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgParmsFitted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnSegments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnLogZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me._fraFitStatistics_1.ResumeLayout(False)
        CType(Me.pbGofSLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbRezeroDCDT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAverageDisplay.ResumeLayout(False)
        Me.fraDeltaS.ResumeLayout(False)
        Me.fraDeltaS.PerformLayout()
        Me.fraAdjustAvg.ResumeLayout(False)
        Me.fraAdjustGs.ResumeLayout(False)
        Me.fraGsDisplay.ResumeLayout(False)
        CType(Me.pbIntegrateLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbRezeroGs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMWUnits.ResumeLayout(False)
        Me.fraMWUnits.PerformLayout()
        Me.fraVBar.ResumeLayout(False)
        Me.fraVBar.PerformLayout()
        Me.fraOptions.ResumeLayout(False)
        Me.fraOptions.PerformLayout()
        Me.fraFunction.ResumeLayout(False)
        Me.fraWeighting.ResumeLayout(False)
        Me.fraFuncType.ResumeLayout(False)
        Me.fraDorM.ResumeLayout(False)
        CType(Me.pbRangeMarker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraConvControl.ResumeLayout(False)
        Me.fraConvControl.PerformLayout()
        Me.tabFitMon.ResumeLayout(False)
        Me._tabFitMon_TabPage0.ResumeLayout(False)
        Me._tabFitMon_TabPage1.ResumeLayout(False)
        Me._tabFitMon_TabPage1.PerformLayout()
        Me.fraDCDTAdjust.ResumeLayout(False)
        Me.fraDCDTAdjust.PerformLayout()
        Me.fraDcdtOptions.ResumeLayout(False)
        Me.fraDcdtOptions.PerformLayout()
        CType(Me._pbMeniscusMarker_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDataMarking.ResumeLayout(False)
        Me.fraDataMarking.PerformLayout()
        Me.fraMenDisplay.ResumeLayout(False)
        Me.fraJitter.ResumeLayout(False)
        Me.fraFringe.ResumeLayout(False)
        Me.fraDataType.ResumeLayout(False)
        Me.fraLoadOptions.ResumeLayout(False)
        Me.fraLoadOptions.PerformLayout()
        CType(Me._pbMeniscusMarker_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel0.ResumeLayout(False)
        Me.Panel0.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.grpGuessOptions.ResumeLayout(False)
        Me.grpFitRange.ResumeLayout(False)
        Me.grpFitRange.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.fraPrintReport.ResumeLayout(False)
        Me.fraPrintReport.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.pnlNavStatus.ResumeLayout(False)
        Me.mnuNavStatusContext.ResumeLayout(False)
        Me.mnuNavigationContextStrip.ResumeLayout(False)
        Me.LogPanel.ResumeLayout(False)
        Me.LogPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
