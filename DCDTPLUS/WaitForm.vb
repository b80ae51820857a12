Partial Friend Class WaitForm
#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As WaitForm
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Creates a new form when none exists or the previous one was disposed, so a closed dialog is
    ''' replaced on the next access.
    ''' </summary>
    Public Shared Property DefInstance() As WaitForm
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New WaitForm()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As WaitForm)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

    ' Set by the caller before ShowDialog; once shown, the form runs the confidence computation
    ' the user chose (CallingForm.Fit.ConfidenceSearchType) and closes. The F-statistic searches
    ' restore the parameters but leave the fitted curve at their last probe, so it is recomputed.
    Public CallingForm As frmMain
    Public DoSigmaCalc As Boolean
    Public MonteNoiseToAdd As Single

    Private Sub WaitForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.Refresh()
        With CallingForm.Fit
            Select Case .ConfidenceSearchType
                Case WNLLSQClass.ConfidenceSearchEnum.BootstrapSigma, WNLLSQClass.ConfidenceSearchEnum.BootstrapSearch
                    ' The improved method integrates g(s*) from point to point, so its data keep
                    ' their s values and the residuals are resampled instead.
                    If .ImprovedMethod Then
                        BootStrapResiduals(.BootstrapRounds, DoSigmaCalc, CallingForm, Me)
                    Else
                        BootStrap(.BootstrapRounds, DoSigmaCalc, CallingForm, Me)
                    End If
                Case WNLLSQClass.ConfidenceSearchEnum.MonteCarloSigma, WNLLSQClass.ConfidenceSearchEnum.MonteCarloSearch
                    MonteCarlo(.MonteCarloRounds, DoSigmaCalc, MonteNoiseToAdd, CallingForm, Me)
                Case WNLLSQClass.ConfidenceSearchEnum.VectorOnly
                    ComputeConfidenceIntervals(CallingForm, Me)
                    .CalcSSQ()
                Case Else
                    ComputeConfidence2(CallingForm, Me)
                    .CalcSSQ()
            End Select
        End With
        Me.Close()
    End Sub

    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            ' This flag shows the instance is being built by DefInstance, so the constructor
            ' registers it.
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' Failures, such as a missing entry point, are ignored and leave no default
                ' instance.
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
End Class
