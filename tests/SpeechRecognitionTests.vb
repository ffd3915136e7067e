''' <summary>
''' Drives the form as the program does: shows it, clicks its labels and says each utterance as a
''' line on standard input. Run with stubs/bin on PATH, inside xvfb-run.
''' </summary>
Public Class SpeechRecognitionTests
    Implements IDisposable

    ''' <summary>
    ''' Every test shares one queue because Console.In is set once per process and a single reader
    ''' thread serves all engines. Lines.Take blocks until a test adds a line and never yields
    ''' Nothing, so the engine's Listen loop keeps running for the whole run.
    ''' </summary>
    Private Shared ReadOnly Lines As New Concurrent.BlockingCollection(Of String)
    Private ReadOnly Form As SpeechRecognition
    ''' <summary>
    ''' Counts AudioLevelUpdated events. The engine raises one per utterance before matching it, so
    ''' rejected lines count too.
    ''' </summary>
    Private Heard As Integer

    Private Class Feed
        Inherits IO.TextReader

        Public Overrides Function ReadLine() As String
            Return Lines.Take()
        End Function
    End Class

    ''' <summary>
    ''' Runs before any form is built. SetInputToDefaultAudioDevice reads Console.In when it is
    ''' called, and the first RecognizeAsync hands that reader to the shared thread for good.
    ''' </summary>
    Shared Sub New()
        Console.SetIn(New Feed)
    End Sub

    Public Sub New()
        Form = New SpeechRecognition
        AddHandler Form.AudioLevelUpdated, Sub() Heard += 1
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clicks Label2, the Stop label, on any form still open, before disposing it.
        If Not Form.IsDisposed Then Click("Label2")
        Form.Dispose()
        ' pgrep and pkill -f match the whole command line. This kills every program started from
        ' stubs/bin/, so a process left by one test cannot satisfy Running in the next.
        Process.Start("pkill", "-f stubs/bin/").WaitForExit()
    End Sub

    Private Sub Raise(target As Control, name As String, e As EventArgs)
        ' Calls the protected OnClick or OnMouse… method found on Control, which fires the
        ' control's handlers as real input would.
        GetType(Control).GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    Private Sub Click(label As String)
        Raise(Form.Controls(label), "Click", EventArgs.Empty)
    End Sub

    ''' <summary>Clicks Start with the form's own context current, as under the program's message loop.</summary>
    Private Sub Start()
        ' The engine captures SynchronizationContext.Current when it is constructed. With this
        ' context current, Hear is posted to the test thread and runs inside Application.DoEvents.
        ' The plain default context would post it to the thread pool instead.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Click("Label1")
    End Sub

    ''' <summary>Says one utterance and waits until the form has heard it.</summary>
    Private Sub Say(utterance As String)
        ' Reads the count before queuing the line, so an utterance heard at once is not missed.
        Dim before = Heard
        Lines.Add(utterance)
        ' The result is ignored, so after ten seconds the test carries on and its assertions
        ' report the failure.
        WaitFor(Function() Heard > before)
    End Sub

    Private Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim deadline = Now.AddSeconds(10)
        ' DoEvents pumps the messages that carry posted Hear calls. The condition is checked once
        ' more after the loop.
        Do Until condition() OrElse Now > deadline
            Application.DoEvents()
        Loop
        Return condition()
    End Function

    ''' <summary>Whether a stand-in whose command line fits the pattern is running.</summary>
    Private Shared Function Running(pattern As String) As Boolean
        Dim pgrep = Process.Start(New ProcessStartInfo("pgrep", "-f """ & pattern & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        pgrep.WaitForExit()
        Return pgrep.ExitCode = 0
    End Function

    Private ReadOnly Property Status As String
        Get
            Return Form.Controls("RichTextBox1").Text
        End Get
    End Property

    Private ReadOnly Property Bar As ProgressBar
        Get
            Return CType(Form.Controls("ProgressBar1"), ProgressBar)
        End Get
    End Property

    <Fact>
    Public Sub WindowOpensWithItsControls()
        Assert.True(Form.Visible)
        Assert.Equal({"Start", "Stop", "Min", "Close"}, {"Label1", "Label2", "Label5", "Label6"}.Select(Function(label) Form.Controls(label).Text))
        Assert.Equal("Commands:", CType(Form.Controls("ListBox1"), ListBox).Items(0))
        Assert.Equal(0, Bar.Value)
    End Sub

    <Fact>
    Public Sub StartSaysYouCanSpeakNow()
        Start()
        Assert.Equal("You can speak now", Status)
        ' A second Start must not make an utterance heard twice: two lines give exactly two level
        ' updates.
        Start()
        Say("hello")
        Say("hello")
        Assert.Equal(2, Heard)
    End Sub

    <Fact>
    Public Sub OpenThenCloseAProgram()
        Start()
        Say("open notepad")
        Assert.Equal("Opening notepad", Status)
        Assert.True(WaitFor(Function() Running("stubs/bin/notepad.exe")))
        Say("close notepad")
        Assert.Equal("closing notepad", Status)
        Assert.True(WaitFor(Function() Not Running("stubs/bin/notepad.exe")))
    End Sub

    <Fact>
    Public Sub WebsiteOpensThroughExplorer()
        Start()
        Say("goto facebook")
        Assert.Equal("Opening facebook", Status)
        Assert.True(WaitFor(Function() Running("stubs/bin/explorer http://facebook.com")))
    End Sub

    <Theory>
    <InlineData("MyComputer", "stubs/bin/explorer.exe /e,/select,c:")>
    <InlineData("Calculator", "stubs/bin/calc")>
    <InlineData("C-Panel", "stubs/bin/control.exe")>
    <InlineData("TaskManager", "stubs/bin/taskmgr")>
    Public Sub SystemToolStartsItsProgram(command As String, program As String)
        Start()
        Say(command)
        Assert.Equal("Opening " & command, Status)
        Assert.True(WaitFor(Function() Running(program)))
    End Sub

    ''' <summary>Mono hands a URL, a drive or a Windows path to no program.</summary>
    <Theory>
    <InlineData("goto google", "Opening google")>
    <InlineData("C-Drive", "Cannot find the specified file")>
    <InlineData("CommandPrompt", "Cannot find the specified file")>
    Public Sub CommandMonoCannotStartLeavesItsStatus(command As String, status As String)
        Start()
        Say(command)
        Assert.Equal(status, Me.Status)
    End Sub

    <Fact>
    Public Sub UtteranceOutsideTheGrammarIsRejected()
        Dim rejected As SpeechRecognitionRejectedEventArgs = Nothing
        AddHandler Form.SpeechRecognitionRejected, Sub(sender, e) rejected = e
        Start()
        Say("hello")
        Assert.Equal("What was that?", Status)
        Assert.NotNull(rejected)
    End Sub

    <Fact>
    Public Sub NearMissUnderItsCommandsThresholdChangesNothing()
        Dim recognized As SpeechRecognizedEventArgs = Nothing
        AddHandler Form.SpeechRecognized, Sub(sender, e) recognized = e
        Start()
        Say("open pain")
        ' "open pain" against "open paint" has edit distance 1 over 10 letters. That gives 1 -
        ' 1/10 = 0.9, above the 0.5 cut, so the engine recognizes it. The unchanged status shows
        ' the form ignores that match.
        Assert.Equal("open paint", recognized.Result.Text)
        Assert.Equal("You can speak now", Status)
        Assert.False(Running("stubs/bin/mspaint"))
    End Sub

    <Fact>
    Public Sub LevelBarFollowsTheLevel()
        Dim level = 0
        AddHandler Form.AudioLevelUpdated, Sub(sender, e) level = e.AudioLevel
        Start()
        Say("hello")
        ' "hello" has 5 letters, so the level is Min(100, 5 * 5) = 25.
        Assert.NotEqual(0, level)
        Assert.Equal(level, Bar.Value)
    End Sub

    <Fact>
    Public Sub StopSaysStoppedAndZeroesTheBar()
        Click("Label2")
        Assert.Equal("Recognition Not Started", Status)
        Start()
        Say("hello")
        Click("Label2")
        Assert.Equal("Stopped", Status)
        Assert.Equal(0, Bar.Value)
    End Sub

    <Fact>
    Public Sub DragMovesAndCloseCloses()
        Dim start = Form.Location
        Raise(Form, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 5, 0))
        ' The press is at x = 10 and the move is to x = 14, so the form should move 4 pixels
        ' right.
        Raise(Form, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 14, 5, 0))
        Raise(Form, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 14, 5, 0))
        Assert.Equal(New Drawing.Point(start.X + 4, start.Y), Form.Location)
        Me.Start()
        Click("Label6")
        Assert.True(Form.IsDisposed)
        Lines.Add("hello")
        Lines.Add("hello")
        ' The reader thread still takes both lines after the form has closed. Once the queue is
        ' empty, DoEvents runs anything already posted, and Heard must stay 0.
        WaitFor(Function() Lines.Count = 0)
        Application.DoEvents()
        Assert.Equal(0, Heard)
    End Sub
End Class
