' Holds the main form's state as declarations only: private flags and counters, two enums naming
' marker indices and wizard steps, public fields holding session values, and arrays of controls.
' Each field starts at its type's default (False, 0 or Nothing) until something assigns it.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports LarcomAndYoung.Windows.Forms

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Variable Declarations"
    ''' <summary>
    ''' Every Boolean below starts as False, so each guard or pending flag is off when the form
    ''' object is created.
    ''' </summary>
    Private mblnSettingButtons As Boolean
    Private mblnGraphInteractionIsPending As Boolean
    Private mbSettingJitterRange As Boolean
    Private mbDoingGsRezero As Boolean
    Private msngOldConvergence As Single
    Private msngOldPrecision As Single
    Private mblnGuessPage2 As Boolean
    Private mblnFitMonPage2 As Boolean
    ''' <summary>
    ''' This array is declared without bounds, so it is Nothing until dimensioned, and indexing it
    ''' earlier throws a NullReferenceException.
    ''' </summary>
    Private mintOldControl() As Short
    Private mblnGofSRangeSet As Boolean
    Private mblnDoubleClickFlag As Boolean
    Private mblnDoingAutoTune As Boolean
    Private mblnAutoJitterPending As Boolean
    Private ShownParms As Integer
    ''' <summary>
    ''' Like mintOldControl, this array is Nothing until it is dimensioned.
    ''' </summary>
    Private ShownParmsMap() As Integer
    Private mblnFringeMethodExpanded As Boolean
    Private mintUsedScans As Integer
    Private mintFirstScan As Integer
    Private mintLastScan As Integer
    Private mblnScansLogged As Boolean
    Private mblnJustLoadedSession As Boolean
    Private mblnCalcedUsedScans As Boolean
    Private mblnGuessPage As Boolean
    Private mblnFitMon As Boolean
    Private mintParmCount As Integer
    Private mintParmMonCount As Integer
    Private lastSubset As Integer
    Private lastIndex As Integer

    ' Annotation indices of the markers on graSetMeniscus.
    Private Enum MarkerNum
        ''' <summary>
        ''' Zero is an enum's default value, so an unassigned MarkerNum variable reads as NoMarker.
        ''' </summary>
        NoMarker = 0
        CellBase = 1
        RadiusMeniscusWidth = 2
        Meniscus = 3
        MatchLeft = 4
        MatchRight = 5
    End Enum

    ' Wizard pages that cmdBack treats specially.
    Private Enum eStep
        ''' <summary>
        ''' The values are set explicitly to the numbers in the member names, and other step numbers
        ''' have no member.
        ''' </summary>
        step8_SetupFit = 8
        step10_GraphVariousDepths = 10
    End Enum

#End Region

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Because this field is Shared, one reference is held for the whole type rather than one per
    ''' form object.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmMain
    Private Shared m_InitializingDefInstance As Boolean

    Private components As System.ComponentModel.IContainer
#End Region
#Region "Public variables"

    Public TotalScans As Integer
    Public FirstScan As Integer
    Public LastScan As Integer
    Public LastScansUsed As Integer
    Public LastScanPosition As Integer
    Public IsInitializing As Boolean
    Public AnalysisName As String
    Public IsDirty As Boolean
    ''' <summary>
    ''' The TreeRoot field stays Nothing until a node is assigned, so reading it before then gives
    ''' no tree.
    ''' </summary>
    Public TreeRoot As TreeNode
    Public IsNovice As Boolean
    Public HighestStep As Integer
    Public CurrentStep As Integer
    Public CloneCount As Integer
    Public TotalClaverieConcentration As Single
    Public ClaverieSummed As Boolean
    Public ClaverieHasNoise As Boolean

#End Region

#Region "Control arrays"

    ''' <summary>
    ''' Each control array is Nothing until it is created and filled, so indexing one before that
    ''' throws.
    ''' </summary>
    Friend lblVBar() As System.Windows.Forms.Label
    Friend txtVBarInput() As System.Windows.Forms.TextBox
    Friend txtGsLimits() As System.Windows.Forms.TextBox
    Friend chkConvertS20w() As System.Windows.Forms.CheckBox
    Friend optWeighted() As System.Windows.Forms.RadioButton
    Friend optInitSpecies() As System.Windows.Forms.RadioButton
    Friend lblParameterName() As System.Windows.Forms.Label
    Friend txtParmGuess() As MyControls.FloatBox
    Friend chkFitParm() As System.Windows.Forms.CheckBox
    Friend pbMeniscusMarker() As System.Windows.Forms.PictureBox
    Friend lblParmName() As System.Windows.Forms.Label
    Friend txtCurValue() As System.Windows.Forms.TextBox
    Friend txtPrevValue() As System.Windows.Forms.TextBox
    Friend CascadeIndex As Integer
    Private mCharFrom As Integer
    Private mCharTo As Integer

#End Region
End Class
