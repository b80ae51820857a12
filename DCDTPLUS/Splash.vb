' Shows the startup splash form and uses its two timers to bring up the rest of the program in
' stages. Timer1 advances ImageCounter one step per tick. It builds the menu form into
' gfrmMainForm, shows and disables it, and triggers its File New command. Once the counter passes
' 10, it enables the main window and, if the first command-line argument names an existing .SVED
' or .FIT file, restores that file through gfitCurrentFit. Timer2, started at that last stage,
' fades the splash out, and DefInstance keeps one shared Splash that is rebuilt when it is absent
' or disposed.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms.Application
Imports System.Math
Imports System.ValueType

Friend Class Splash
	Inherits System.Windows.Forms.Form
	'Copied from Microsoft KB Article - 241261
	'UPGRADE_NOTE: DefInstance for Splash was changed from True to False. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0C25AAF4-15A5-4602-9789-245ABBED3A4A"'
	Private Shared m_vb6FormDefInstance As Splash
	''' <summary>
	''' Set only while DefInstance is constructing a new Splash, so the constructor knows to record
	''' itself as the shared instance.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Stage number for Timer1_Tick. It starts at 0, so the first tick only advances it to 1, and
	''' each later tick acts on the current value and then adds one.
	''' </summary>
	Private ImageCounter As Short
    Private NoSplash As Short

	''' <summary>
	''' Tick count for the Timer2 fade-out; it drives the opacity in steps of one twentieth.
	''' </summary>
	Private al As Integer

    Public Sub New()
        MyBase.New()
        ' Only a first instance can become the shared one: either one built by DefInstance, or the
        ' first one created when Splash declares the assembly entry point. Any exception from the
        ' entry-point lookup is swallowed, leaving the shared instance unset.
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

    'UPGRADE_NOTE: The initialization procedure for an MDI Child Form has changed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A8B1BAB8-AA5F-48D9-BB9E-BCC407259BA8"'
    Public Shared Property DefInstance() As Splash
        Get
            ' Rebuilds the shared form when it was never made or has been disposed; the flag set
            ' around New makes the constructor store itself.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New Splash
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As Splash)
            m_vb6FormDefInstance = Value
        End Set
    End Property
	
	''' <summary>
	''' Closes the main form and then ends the whole process with End, so no further form events
	''' run.
	''' </summary>
	Private Sub ExitButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
        gfrmMainForm.Close()
        End

    End Sub

    Private Sub Splash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        EnableVisualStyles()

        Call GetScreenInfo()
        Dim InaccurateWords As String
        Dim inacc As Integer
        Dim FreeMemory As String
        WGNLLS1.TheProgram = "DCDT+"
        WGNLLS1.TheProgramExeName = "DCDTPLUS"
        FreeMemory = Application.ProductVersion
        inacc = InStr(FreeMemory, ".")
        inacc = InStr(inacc + 1, FreeMemory, ".")
        inacc = InStr(inacc + 1, FreeMemory, ".")
        FreeMemory = Microsoft.VisualBasic.Left(FreeMemory, inacc - 1)
        WGNLLS1.TheProgramVersion = FreeMemory

        WGNLLS1.TheProgramDate = "09/26/2019"
        WGNLLS1.LowestOkVersion = 0.0!


        Label1.Text = WGNLLS1.TheProgram & " version " & WGNLLS1.TheProgramVersion _
            & " " & WGNLLS1.TheProgramDate & " by Jane Doe"
        CenterToScreen()
        ' Starts the staged startup sequence handled in Timer1_Tick.
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Because frm is ByRef, the caller's variable (gfrmMainForm in Timer1_Tick) is replaced by the
    ''' new frmAnalMenu form.
    ''' </summary>
    Private Sub CreateAnalmenu(ByRef frm As System.Windows.Forms.Form)
        Dim AnalMenuFrm As New frmAnalMenu
        frm = AnalMenuFrm  ' frmMain object is set to AnalMenuFrm object

    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Dim WindowTitle As String
        Dim c() As String       'array(s) with index starting at zero
        Dim WasModified As Boolean
        Dim TestString As String
        Dim SavFileName As String
        Dim FileDataSubsetKeeper As String
        Dim AddParameters As String
        Dim WasGuided As Boolean
        Dim Restoring As Boolean
        Dim Tempy As Single
        Dim FilesetData As String

        ' Any error jumps to errHand, which hides the splash, reports the stage and resumes at the
        ' following statement, so later stages still run.
        On Error GoTo errHand
        If ImageCounter = 1 Then
            ImageCounter = 2
            CreateAnalmenu(gfrmMainForm)
        End If
        If ImageCounter = 3 Then
            ' If the menu form was not created, the counter drops to 2, so the increment at the
            ' end returns it to 3 and the next tick tries again.
            If gfrmMainForm Is Nothing Then
                ImageCounter = 2 'put back to before crash
            Else
                gfrmMainForm.Show()
                ' IsInitializing is set only around SetSplitter; the form stays disabled until the
                ' later stages finish.
                gfrmMainForm.IsInitializing = True
                gfrmMainForm.SetSplitter()
                gfrmMainForm.IsInitializing = False
                gfrmMainForm.Enabled = False
            End If 'gfrmcurrentformMain not nothing
        End If
        If ImageCounter = 5 Then
            ' Timer1 is paused while DoEvents pumps messages and the New menu command runs, so a
            ' tick cannot re-enter this stage.
            Timer1.Enabled = False
            gfrmMainForm.Enabled = True
            DoEvents()
            gfrmMainForm.mnuFileNew.PerformClick()
            gfrmMainForm.Enabled = False
            Timer1.Enabled = True
        End If
        ' Reached on the tick where the counter is 11; the timer is stopped because this is the
        ' final stage.
        If ImageCounter > 10 Then
            Timer1.Enabled = False
            Cursor = Cursors.WaitCursor
            'Check Command$ for a dataset & extract add'l params here.
            Dim delimStr As String = " " 'deliminated string
            Dim CmdLne As String = Command()
            Dim CmdParams As Object
            CmdParams = CmdLne.Split(delimStr.ToCharArray())
            WasGuided = False   'if true, request for info emanates from a call from Start-up Fit
            Restoring = False
            gfrmMainForm.Enabled = True
            gfrmMainForm.Activate()
            ' Setting 9 here lets the end-of-tick increment give 10 and the next tick give 11, so
            ' the final stage is retried after the message.
            If gfrmCurrentfrmMain Is Nothing Then  'no object then there was in fact a crash...
                ImageCounter = 9
                MsgBox("New frmMain object is empty!")
                Timer1.Enabled = True  'turn back on, negating effect of 2 lines above
            Else
                'Show new (empty) frmMain object:
                gfrmCurrentfrmMain.Show()
                gfrmCurrentfrmMain.cmdLoad.Focus()
                ' Begins the fade-out in Timer2_Tick.
                Timer2.Enabled = True
                Cursor = Cursors.Default
                If My.Application.CommandLineArgs.Count > 0 Then
                    ' Only the first argument is checked, and only when it ends in .SVED or .FIT
                    ' in any letter case.
                    If My.Application.CommandLineArgs.Item(0) <> "" And _
                    ((UCase(Microsoft.VisualBasic.Right(My.Application.CommandLineArgs.Item(0), 5)) = ".SVED") Or (UCase(Microsoft.VisualBasic.Right(My.Application.CommandLineArgs.Item(0), 4)) = ".FIT")) Then
                        ' From here on, errors no longer go to errHand: each failing statement is
                        ' skipped, and Err is checked after Dir to detect a missing file.
                        On Error Resume Next
                        TestString = Dir(My.Application.CommandLineArgs.Item(0))
                        If Err.Number = 0 And TestString <> "" Then
                            gfrmMainForm.Enabled = False
                            gfitCurrentFit.RestoreFit1(My.Application.CommandLineArgs.Item(0), -1, Tempy)
                            If Not (gfitCurrentFit.WasAborted) Then
                                gfrmCurrentfrmMain.RestoreHighestState()
                            End If
                            ' Clears the abort flag so later operations start without it.
                            If gfitCurrentFit.WasAborted = True Then gfitCurrentFit.WasAborted = False
                            gfrmCurrentfrmMain.CheckSequenceStatus()
                            gfrmCurrentfrmMain.UpdateTreeStatus()
                            gfrmCurrentfrmMain.LoadFileLists() 'must do with new Fit object
                            gfrmCurrentfrmMain.CountScans(gfrmCurrentfrmMain.TotalScans, gfrmCurrentfrmMain.LastScansUsed, gfrmCurrentfrmMain.FirstScan, gfrmCurrentfrmMain.LastScan, _
                                                    IsContinuous:=False)
                            gfrmCurrentfrmMain.TreeRoot.Text = gfitCurrentFit.SavedFileName
                            gfrmCurrentfrmMain.SetWindowText()
                            gfrmMainForm.Enabled = True
                            gfrmMainForm.Activate()
                        End If
                    End If
                End If
            End If 'end branch for gfrmCurrentformMain not empty

        End If 'end branch for post Image #10

        ' Every path that reaches here advances one stage per tick.
        ImageCounter = ImageCounter + 1
        Exit Sub
errHand:
        Me.Hide()
        MsgBox("Error: " & ErrorToString() & " during Splash Timer1 event at ImageCounter value " & Format(ImageCounter) & ". Trying to continue...")
        Resume Next

    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Timer event
        ' Every time the timer fires this event the value of al increases by 1.
        al = al + 1
        ' Opacity falls from 19/20 at the first tick to 1/20 at the 19th, when the timer stops and
        ' the form is hidden.
        Me.Opacity = (20 - al) / 20 'slowly reduce opacity
        If al = 19 Then
            Timer2.Enabled = False
            Me.Hide()

        End If
    End Sub

    ''' <summary>
    ''' Times one million CalcSpecies2 calls against an empty loop of the same length; the two
    ''' elapsed times in seconds are left in t and d.
    ''' </summary>
    Private Sub speedtest()
        Dim i As Integer
        Dim timenow As Double
        Dim timethen As Double
        Dim sngs As Single
        Dim t As Double
        Dim d As Double
        Dim s As Double
        Dim sf As Single
        Dim sg As Single
        Dim za As Single
        Dim zb As Single
        Dim a As Double

        ' Made before timing so the one-time cost of the first call falls outside the measured
        ' loop.
        a = CalcSpecies2(1, 0.03, 6.5!, 5.95!) 'precompile
        timethen = Microsoft.VisualBasic.Timer()
        For i = 1 To 1000000
            a = CalcSpecies2(i / 1000000, 0.03, 6.5!, 5.95!)
        Next i
        timenow = Microsoft.VisualBasic.Timer()
        t = timenow - timethen
        timethen = Microsoft.VisualBasic.Timer()
        For i = 1 To 1000000
        Next
        timenow = Microsoft.VisualBasic.Timer()
        d = timenow - timethen

    End Sub

End Class
