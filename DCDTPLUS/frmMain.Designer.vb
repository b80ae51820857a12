Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Private mctrlPanels(10) As System.Windows.Forms.Panel
    Private crlf As String = vbCrLf
    Public Fit As New GofSFit
    Public Scans As New ScanClass
    Public DCDT As New DCDTclass
    Public ClaverieParms As New DCDTModule.ClaverieSet

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        IsInitializing = True
        InitializeComponent()
        IsInitializing = False
    End Sub

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Public WithEvents txtTempInput As System.Windows.Forms.TextBox
    Public WithEvents optSOverD As System.Windows.Forms.RadioButton
    Public WithEvents optBuoyantMass As System.Windows.Forms.RadioButton
    Public WithEvents optTrueMass As System.Windows.Forms.RadioButton
    Public WithEvents _lblAny_11 As System.Windows.Forms.Label
    Public WithEvents _lblAny_4 As System.Windows.Forms.Label
    Public WithEvents _lblAny_5 As System.Windows.Forms.Label
    Public WithEvents fraMWUnits As System.Windows.Forms.GroupBox
    Public WithEvents _txtVBarInput_4 As System.Windows.Forms.TextBox
    Public WithEvents chkUseSameVbar As System.Windows.Forms.CheckBox
    Public WithEvents _txtVBarInput_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtVBarInput_2 As System.Windows.Forms.TextBox
    Public WithEvents txtDensityInput As System.Windows.Forms.TextBox
    Public WithEvents _txtVBarInput_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtVBarInput_1 As System.Windows.Forms.TextBox
    Public WithEvents _lblVbar_4 As System.Windows.Forms.Label
    Public WithEvents lblUseSameVbar As System.Windows.Forms.Label
    Public WithEvents _lblVbar_3 As System.Windows.Forms.Label
    Public WithEvents _lblVbar_2 As System.Windows.Forms.Label
    Public WithEvents _lblVbar_1 As System.Windows.Forms.Label
    Public WithEvents lblSolventDensity As System.Windows.Forms.Label
    Public WithEvents _lblVbar_0 As System.Windows.Forms.Label
    Public WithEvents fraVBar As System.Windows.Forms.GroupBox
    Public WithEvents cmdSetConstraints As System.Windows.Forms.Button
    Public WithEvents chkConstraintsInUse As System.Windows.Forms.CheckBox
    Public WithEvents optClassic As System.Windows.Forms.RadioButton
    Public WithEvents optImproved As System.Windows.Forms.RadioButton
    Public WithEvents fraFunction As System.Windows.Forms.GroupBox
    Public WithEvents _optWeighted_1 As System.Windows.Forms.RadioButton
    Public WithEvents optUnWeighted As System.Windows.Forms.RadioButton
    Public WithEvents _optWeighted_0 As System.Windows.Forms.RadioButton
    Public WithEvents fraWeighting As System.Windows.Forms.GroupBox
    Public WithEvents optFitGs As System.Windows.Forms.RadioButton
    Public WithEvents optFitDCDT As System.Windows.Forms.RadioButton
    Public WithEvents fraFuncType As System.Windows.Forms.GroupBox
    Public WithEvents optFitD As System.Windows.Forms.RadioButton
    Public WithEvents optFitM As System.Windows.Forms.RadioButton
    Public WithEvents fraDorM As System.Windows.Forms.GroupBox
    Public WithEvents lblSpecies As System.Windows.Forms.Label
    Public WithEvents fraOptions As System.Windows.Forms.GroupBox
    Public WithEvents pbRangeMarker As System.Windows.Forms.PictureBox
    Public WithEvents _optInitSpecies_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optInitSpecies_0 As System.Windows.Forms.RadioButton
    Public WithEvents _lblGuess1_0 As System.Windows.Forms.Label
    Public WithEvents _lblGuess3_0 As System.Windows.Forms.Label
    Public WithEvents _lblGuess2_0 As System.Windows.Forms.Label
    Public WithEvents cmdSetBounds As System.Windows.Forms.Button
    Public WithEvents cmdCancelGuesses As System.Windows.Forms.Button
    Public WithEvents txtConvergenceInput As System.Windows.Forms.TextBox

End Class
