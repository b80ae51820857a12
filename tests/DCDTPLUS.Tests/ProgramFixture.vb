Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Runs test bodies on one long-lived UI thread with a message loop, starts the program as its
''' start does (Splash, whose timer creates the main window and clicks File > New), and answers the
''' modal dialogs that a job opens, as a user would.
''' </summary>
Friend Module ProgramFixture

    Private mHost As Form

    ''' <summary>Runs body on the UI thread and rethrows what it threw.</summary>
    Friend Sub OnUi(ByVal body As Action)
        If mHost Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    mHost = New Form With {.ShowInTaskbar = False, .Opacity = 0, .Size = New Size(1, 1)}
                                    AddHandler mHost.Shown, Sub() ready.Set()
                                    Application.Run(mHost)
                                End Sub)
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            t.Start()
            ready.WaitOne()
        End If
        Dim failure As Exception = Nothing
        mHost.Invoke(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         End Try
                     End Sub)
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Pumps messages until done() holds or the time runs out.</summary>
    Friend Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Double = 20) As Boolean
        Dim stopAt As Date = Now.AddSeconds(seconds)
        Do Until done()
            If Now > stopAt Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' The program as its start leaves it: main window and one new analysis on page 0. Later calls
    ''' open another analysis (File > New). Call inside OnUi.
    ''' </summary>
    Friend Function NewAnalysis() As frmMain
        If gfrmMainForm Is Nothing OrElse gfrmMainForm.IsDisposed Then
            Splash.DefInstance.Show()
            WaitFor(Function() Not Splash.DefInstance.Timer1.Enabled AndAlso gfrmCurrentfrmMain IsNot Nothing)
            WaitFor(Function() Not Splash.DefInstance.Visible, 5)
        Else
            gfrmMainForm.mnuFileNew.PerformClick()
        End If
        Return gfrmCurrentfrmMain
    End Function

    ''' <summary>
    ''' Answers the next modal form that opens (a dialog, a message box) with answer, from a timer on
    ''' the UI thread, so that the job that opens it runs on. Returns the timer; it stops itself.
    ''' </summary>
    Friend Function AnswerNextDialog(ByVal answer As Action(Of Form)) As Windows.Forms.Timer
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim tmr As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If Not before.Contains(f) AndAlso f.Visible AndAlso f.Modal Then
                                         tmr.Stop()
                                         answer(f)
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>All controls below c, depth first.</summary>
    Friend Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Dim found As New List(Of Control)
        For Each child As Control In c.Controls
            found.Add(child)
            found.AddRange(AllControls(child))
        Next
        Return found
    End Function

    ''' <summary>Clicks the button with this caption on a dialog or message box.</summary>
    Friend Sub ClickButton(ByVal dialog As Form, ByVal caption As String)
        AllControls(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = caption).PerformClick()
    End Sub

    ''' <summary>Types full paths into an open-file dialog's file-name box and clicks Open.</summary>
    Friend Sub ChooseFiles(ByVal dialog As Form, ByVal files As IEnumerable(Of String))
        Dim names As String = String.Join(" ", files.Select(Function(f) """" & f & """"))
        If files.Count = 1 Then names = files.First
        AllControls(dialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = names
        AllControls(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
    End Sub

    ''' <summary>Clicks Load new scan files and picks these files in its dialog.</summary>
    Friend Sub LoadScans(ByVal frm As frmMain, ByVal files As IEnumerable(Of String))
        AnswerNextDialog(Sub(d) ChooseFiles(d, files))
        frm.cmdLoad.PerformClick()
    End Sub

    Private mData As String

    ''' <summary>The sample scan sets that shared/svdata/make.py writes, made once per run.</summary>
    Friend Function SampleData(ByVal subfolder As String, ByVal pattern As String) As String()
        If mData Is Nothing Then
            Dim dir As String = IO.Path.GetDirectoryName(GetType(ProgramFixture).Assembly.Location)
            Dim make As String = Nothing
            Do While dir IsNot Nothing AndAlso make Is Nothing
                Dim candidate As String = IO.Path.Combine(dir, "shared", "svdata", "make.py")
                If IO.File.Exists(candidate) Then make = candidate
                dir = IO.Path.GetDirectoryName(dir)
            Loop
            If make Is Nothing Then make = "/work/shared/svdata/make.py"
            mData = IO.Path.Combine(IO.Path.GetTempPath(), "svdata-" & Process.GetCurrentProcess.Id)
            Process.Start(New ProcessStartInfo("python3", """" & make & """ """ & mData & """") With {.UseShellExecute = False}).WaitForExit()
        End If
        Return IO.Directory.GetFiles(IO.Path.Combine(mData, subfolder), pattern).OrderBy(Function(f) f).ToArray
    End Function

End Module
