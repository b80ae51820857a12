Partial Friend Class ConstraintForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents _optLinkTo_23 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_22 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_21 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_20 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_24 As System.Windows.Forms.RadioButton
    Public WithEvents _LinkToFrame_4 As System.Windows.Forms.GroupBox
    Public WithEvents _RatioInput_4 As System.Windows.Forms.TextBox
    Public WithEvents ClearMButton As System.Windows.Forms.Button
    Public WithEvents ClearSButton As System.Windows.Forms.Button
    Public WithEvents _RatioInput_3 As System.Windows.Forms.TextBox
    Public WithEvents _RatioInput_2 As System.Windows.Forms.TextBox
    Public WithEvents _RatioInput_1 As System.Windows.Forms.TextBox
    Public WithEvents _optLinkTo_19 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_15 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_16 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_17 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_18 As System.Windows.Forms.RadioButton
    Public WithEvents _LinkToFrame_3 As System.Windows.Forms.GroupBox
    Public WithEvents _optLinkTo_14 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_10 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_11 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_12 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_13 As System.Windows.Forms.RadioButton
    Public WithEvents _LinkToFrame_2 As System.Windows.Forms.GroupBox
    Public WithEvents _optLinkTo_9 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_5 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_6 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_7 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_8 As System.Windows.Forms.RadioButton
    Public WithEvents _LinkToFrame_1 As System.Windows.Forms.GroupBox
    Public WithEvents _optLinkTo_4 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_3 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_2 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optLinkTo_0 As System.Windows.Forms.RadioButton
    Public WithEvents _LinkToFrame_0 As System.Windows.Forms.GroupBox
    Public WithEvents _RatioInput_0 As System.Windows.Forms.TextBox
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents ClearAllButton As System.Windows.Forms.Button
    Public WithEvents OkButton As System.Windows.Forms.Button
    Public WithEvents _Line4_3 As System.Windows.Forms.Label
    Public WithEvents _ALabel_2 As System.Windows.Forms.Label
    Public WithEvents _Line4_2 As System.Windows.Forms.Label
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _Label3_1 As System.Windows.Forms.Label
    Public WithEvents _Line4_4 As System.Windows.Forms.Label
    Public WithEvents _Label3_0 As System.Windows.Forms.Label
    Public WithEvents _Line4_1 As System.Windows.Forms.Label
    Public WithEvents _Line4_0 As System.Windows.Forms.Label
#End Region
End Class
