Partial Friend Class ConstraintForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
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
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents _Label2_0 As System.Windows.Forms.Label
    Public WithEvents _Label2_1 As System.Windows.Forms.Label
    Public WithEvents _Label2_2 As System.Windows.Forms.Label
    Public WithEvents _Label2_3 As System.Windows.Forms.Label
    Public WithEvents _Label2_4 As System.Windows.Forms.Label
    Public WithEvents _Label2_5 As System.Windows.Forms.Label
    Public WithEvents _Label2_6 As System.Windows.Forms.Label
    Public WithEvents _Label2_7 As System.Windows.Forms.Label
    Public WithEvents _Label2_8 As System.Windows.Forms.Label
    Public WithEvents _Label2_9 As System.Windows.Forms.Label
    Public WithEvents _Label2_10 As System.Windows.Forms.Label
    Public WithEvents _Label2_11 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents _MWRatioInput_0 As System.Windows.Forms.TextBox
    Public WithEvents _MWRatioInput_1 As System.Windows.Forms.TextBox
    Public WithEvents _MWRatioInput_2 As System.Windows.Forms.TextBox
    Public WithEvents _MWRatioInput_3 As System.Windows.Forms.TextBox
    Public WithEvents _MoptLinkTo_3 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_2 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_1 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_0 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_4 As System.Windows.Forms.RadioButton
    Public WithEvents _MLinkToFrame_0 As System.Windows.Forms.GroupBox
    Public WithEvents _MoptLinkTo_5 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_6 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_7 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_8 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_9 As System.Windows.Forms.RadioButton
    Public WithEvents _MLinkToFrame_1 As System.Windows.Forms.GroupBox
    Public WithEvents _MoptLinkTo_10 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_11 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_12 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_13 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_14 As System.Windows.Forms.RadioButton
    Public WithEvents _MLinkToFrame_2 As System.Windows.Forms.GroupBox
    Public WithEvents _MoptLinkTo_15 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_16 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_17 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_18 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_19 As System.Windows.Forms.RadioButton
    Public WithEvents _MLinkToFrame_3 As System.Windows.Forms.GroupBox
    Public WithEvents _MoptLinkTo_24 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_23 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_22 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_21 As System.Windows.Forms.RadioButton
    Public WithEvents _MoptLinkTo_20 As System.Windows.Forms.RadioButton
    Public WithEvents _MLinkToFrame_4 As System.Windows.Forms.GroupBox
    Public WithEvents _MWRatioInput_4 As System.Windows.Forms.TextBox
#End Region
End Class
