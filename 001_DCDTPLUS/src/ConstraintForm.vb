Option Strict Off
Option Explicit On

Partial Friend Class ConstraintForm
	Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents ReSize1 As LarcomAndYoung.Windows.Forms.ReSize
	Friend WithEvents cmdSwitchOligomers As System.Windows.Forms.Button
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

	''' <summary>
	''' Shared, so one reference is held for every ConstraintForm rather than one per form.
	''' </summary>
	Private Shared m_vb6FormDefInstance As ConstraintForm
	''' <summary>
	''' Shared as well, so while it is set it applies to every ConstraintForm at once.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean

	''' <summary>
	''' The format always shows at least one digit before the point and exactly three after it, so
	''' 1.5 displays as "1.500" and .25 as "0.250".
	''' </summary>
	Private Const A As String = "#0.000"

	''' <summary>
	''' Declared without bounds, so it stays Nothing until ReDim gives it a size, and indexing it
	''' before then throws.
	''' </summary>
	Private OldSConstraints() As GofSFit.SConstraint  'array of constraints
	''' <summary>
	''' Held apart from the array, so it must be kept in step with the entries actually filled in
	''' OldSConstraints.
	''' </summary>
	Private OldNumSConstraints As Short		 'the number of existing constraints
	''' <summary>
	''' Short values are limited to the range -32768 to 32767.
	''' </summary>
	Private LinkMatrix() As Short    'matrix holding extra linking constraints

	''' <summary>
	''' Declared without bounds, so it stays Nothing until ReDim gives it a size, and indexing it
	''' before then throws.
	''' </summary>
	Private OldMConstraints() As GofSFit.SConstraint  'array of constraints
	''' <summary>
	''' Held apart from the array, so it must be kept in step with the entries actually filled in
	''' OldMConstraints.
	''' </summary>
	Private OldNumMConstraints As Short		 'the number of existing constraints
	''' <summary>
	''' Short values are limited to the range -32768 to 32767.
	''' </summary>
	Private MLinkMatrix() As Short    'matrix holding extra linking constraints

	''' <summary>
	''' Collects the numbered designer controls into one array so code can reach them by index
	''' instead of by name.
	''' </summary>
	Private MoptLinkTo() As System.Windows.Forms.RadioButton 'array of option buttons
	Private OptLinkTo() As System.Windows.Forms.RadioButton 'array of option buttons
	Private MWRatioInput() As System.Windows.Forms.TextBox 'array of ratio fields
	Private RatioInput() As System.Windows.Forms.TextBox 'array of ratio fields
	''' <summary>
	''' Only twelve numbered labels exist, _Label2_0 through _Label2_11, so indexes past 11 have no
	''' control behind them.
	''' </summary>
	Private Label2() As Label 'array of Weight label fields
	Private LinkToFrame() As System.Windows.Forms.GroupBox 'array of the links
	Private MLinkToFrame() As System.Windows.Forms.GroupBox 'array of the links
	Private SettingButtons As Boolean

End Class
