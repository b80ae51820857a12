''' <summary>
''' Shows a closable message window that keeps one shared default instance and can enlarge itself to
''' fit its label text. DefInstance creates the default form when it is missing or disposed, and the
''' constructor cooperates through a shared flag. While text is measured and the window grown, the
''' PreResize handler tells ReSize1 to skip controls.
''' </summary>
Friend Class InfoBox
	Inherits System.Windows.Forms.Form
    Private Shared m_vb6FormDefInstance As InfoBox
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Starts True, so PreResize ignores every control until holdtextchanged has completed once.
    ''' </summary>
    Public IsNewText As Boolean = True

    Public Sub New()
        MyBase.New()
        ' A new form becomes the default only when none is registered yet; later instances leave
        ' the existing default in place.
        If m_vb6FormDefInstance Is Nothing Then
            ' Only the DefInstance getter sets this flag, so the instance it is constructing
            ' registers itself here.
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

    Public Shared Property DefInstance() As InfoBox
        Get
            ' A disposed default, such as one the user has closed, is replaced by a fresh form
            ' rather than returned.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New InfoBox()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As InfoBox)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
        Me.Close()
    End Sub

    Private Sub InfoBox_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Click
        ' Clicking the form or its label acts like the button and closes the window.
        Command1.PerformClick()
    End Sub

    Private Sub Label1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Label1.Click
        Command1.PerformClick()
    End Sub

    Private Sub Label1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.TextChanged
    End Sub

    Private Sub holdtextchanged()
        Dim tmpHeight As Single
        Dim tmpWidth As Single
        ' Set Graphics context to this control
        Dim graphicsContext As Graphics = Label1.CreateGraphics()
        Dim SizeOfString As New System.Drawing.SizeF()

        IsNewText = True

        ' Resizing stays off while the label and form dimensions change, and is switched back on
        ' at the end.
        ReSize1.Enabled = False

        SizeOfString = graphicsContext.MeasureString(Label1.Text, Label1.Font)
        tmpWidth = SizeOfString.Width

        ' Width only grows: text measured at 200 in a label 150 wide makes the label 206 and the
        ' form 216.
        If tmpWidth > Label1.Width Then
            Label1.Width = CInt(tmpWidth + 6)
            Me.Width = CInt(tmpWidth + 16)
        End If

        tmpHeight = SizeOfString.Height
        SizeOfString = graphicsContext.MeasureString("1", Label1.Font)
        ' Half the height of a single character is added as margin, so text 40 high with a 16-high
        ' character gives 48.
        tmpHeight = tmpHeight + SizeOfString.Height / 2

        ' In that example a label 30 high becomes 48 and the form 54; height never shrinks here
        ' either.
        If tmpHeight > Label1.Height Then
            Me.Height = CInt(tmpHeight + 6)
            Label1.Height = CInt(tmpHeight)
        End If

        ' Dispose of the graphics object
        graphicsContext.Dispose()

        IsNewText = False

        ReSize1.Enabled = True
    End Sub

    Private Sub InfoBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NUMINPUT.SetFormSize(Me, ReSize1)
    End Sub

    Private Sub ReSize1_PreResize(ByVal ControlName As String, ByVal ControlType As String, ByRef NewTop As Integer, ByRef NewLeft As Integer, ByRef NewWidth As Integer, ByRef NewHeight As Integer, ByRef NewFontSize As Single, ByRef IgnoreControl As Boolean, ByVal CurrentControl As System.Windows.Forms.Control) Handles ReSize1.PreResize
        If IsNewText Then IgnoreControl = True
        'stop resize if we are setting the text to see if it will fit
    End Sub


End Class
