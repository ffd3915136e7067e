' Runs a voice-command window. Clicking Label1 builds a fixed grammar and starts continuous
' recognition on the default microphone. The engine's events then flow into recevent, recfailevent
' and auevent, which re-raise them as this class's own events and update RichTextBox1 or
' ProgressBar1. recevent counts the recognized words, then checks the whole phrase and a
' per-command confidence threshold before it launches or kills a process or opens a web address.
' Label2 stops recognition on the shared recog field, and the mouse handlers let the user drag the
' window by its client area.
Imports System.Windows.Forms
Imports System.Media
Imports System.Speech.Synthesis
Imports System.Speech.Recognition
Public Class SpeechRecognition
    ''' <summary>
    ''' Shared by Label1_Click, which replaces it, and Label2_Click, which stops it; it stays
    ''' Nothing until Label1 is first clicked.
    ''' </summary>
    Dim recog As SpeechRecognitionEngine
    ''' <summary>
    ''' These are copies of the engine's events, re-raised with this form as sender, so other code
    ''' can listen without holding the engine.
    ''' </summary>
    Public Event AudioLevelUpdated As EventHandler(Of AudioLevelUpdatedEventArgs)
    Public Event SpeechRecognized As EventHandler(Of SpeechRecognizedEventArgs)
    Public Event SpeechRecognitionRejected As EventHandler(Of SpeechRecognitionRejectedEventArgs)
    ''' <summary>
    ''' The grammar gives two words for the open/close and goto phrases and one word for the system
    ''' names, so the word count x picks which group of commands is tested. Within a group the whole
    ''' text must match exactly and Confidence must exceed that command's own threshold, otherwise
    ''' nothing happens.
    ''' </summary>
    Public Sub recevent(ByVal sender As Object, ByVal e As RecognitionEventArgs)
        RaiseEvent SpeechRecognized(Me, e)
        ' Holds each recognized word by position: Actualcommand(1) is the program or site of a
        ' two-word phrase, and Actualcommand(0) is the single system word.
        Dim Actualcommand(10) As String
        Dim x As Long = 0
        For Each word As RecognizedWordUnit In e.Result.Words
            Actualcommand(x) = word.Text
            x = x + 1
        Next

        ' Example: "goto yahoo" gives x = 2 and Actualcommand = {"goto","yahoo"}. At Confidence
        ' 0.75 the yahoo branch passes its 0.7 threshold and shows "Opening yahoo"; at 0.65 no
        ' branch matches and the text box is left unchanged.
        If x = 2 Then
            If (e.Result.Confidence > 0.5) And (e.Result.Text = "open notepad") Then
                Try
                    RichTextBox1.Text = "Opening " & Actualcommand(1)
                    ' The executable name is built from the spoken word, so "notepad" becomes
                    ' notepad.exe.
                    Process.Start(Actualcommand(1) & ".exe")

                Catch ex As Exception
                    RichTextBox1.Text = ex.Message
                End Try

            ElseIf (e.Result.Confidence > 0.8) And (e.Result.Text = "close notepad") Then

                Try
                    RichTextBox1.Text = "closing " & Actualcommand(1)
                    ' taskkill /im targets every process with that image name; Shell returns
                    ' without waiting, so the text box shows "closing" whether or not one was
                    ' running.
                    Shell("taskkill /im notepad.exe")
                Catch ex As Exception
                    RichTextBox1.Text = ex.Message

                End Try
            ElseIf (e.Result.Confidence > 0.8) And (e.Result.Text = "open wordpad") Then
                Try
                    RichTextBox1.Text = "Opening " & Actualcommand(1)
                    Process.Start("wordpad.exe")
                Catch ex As Exception
                    RichTextBox1.Text = ex.Message
                End Try
            ElseIf (e.Result.Confidence > 0.8) And (e.Result.Text = "close wordpad") Then
                RichTextBox1.Text = "Close " & Actualcommand(1)
                Shell("taskkill /im wordpad.exe")
            ElseIf (e.Result.Confidence > 0.9) And (e.Result.Text = "open paint") Then
                Try
                    RichTextBox1.Text = "Opening " & Actualcommand(1)
                    Process.Start("mspaint")
                Catch ex As Exception
                    RichTextBox1.Text = ex.Message
                End Try

            ElseIf (e.Result.Confidence > 0.8) And (e.Result.Text = "close paint") Then
                Try
                    RichTextBox1.Text = "Closing " & Actualcommand(1)
                    Shell("taskkill /im mspaint.exe")
                Catch ex As Exception
                    RichTextBox1.Text = ex.Message
                End Try
            ElseIf (e.Result.Confidence > 0.1) And (e.Result.Text = "goto google") Then
                RichTextBox1.Text = "Opening " & Actualcommand(1)
                ' Process.Start with a web address hands it to the system's default handler; the
                ' next two branches instead pass the address to explorer through Shell.
                Process.Start("http://google.co.in")
            ElseIf (e.Result.Confidence > 0.2) And (e.Result.Text = "goto facebook") Then
                RichTextBox1.Text = "Opening " & Actualcommand(1)
                Shell("explorer http://facebook.com")
            ElseIf (e.Result.Confidence > 0.7) And (e.Result.Text = "goto yahoo") Then
                RichTextBox1.Text = "Opening " & Actualcommand(1)
                Shell("explorer http://yahoo.com")
            ElseIf (e.Result.Confidence > 0.8) And (e.Result.Text = "goto apple") Then
                RichTextBox1.Text = "Opening " & Actualcommand(1)
                Process.Start("http://apple.com")
            End If
        ElseIf x = 1 Then
            If (e.Result.Confidence > 0.8) And (e.Result.Text = "MyComputer") Then
                Try
                    RichTextBox1.Text = "Opening " & Actualcommand(0)
                    ' The /e,/select switches open Explorer with its folder pane and the C: drive
                    ' selected.
                    Process.Start("explorer.exe", "/e,/select,c:")
                Catch ex As Exception
                End Try
            ElseIf (e.Result.Confidence > 0.1) And (e.Result.Text = "Calculator") Then
                Try
                    RichTextBox1.Text = "Opening " & Actualcommand(0)
                    Shell("calc")
                Catch ex As Exception
                    RichTextBox1.Text = ex.Message
                End Try
            ElseIf (e.Result.Confidence > 0.1) And (e.Result.Text = "C-Drive") Then
                Try
                    RichTextBox1.Text = "Opening " & Actualcommand(0)
                    ' Starting a folder path opens it in the shell's default folder view.
                    Process.Start("c:\")
                Catch ex As Exception
                    RichTextBox1.Text = ex.Message
                End Try
            ElseIf (e.Result.Confidence > 0.7) And (e.Result.Text = "D-Drive") Then
                Try
                    RichTextBox1.Text = "Opening " & Actualcommand(0)
                    Process.Start("d:\")
                Catch ex As Exception
                    RichTextBox1.Text = ex.Message
                End Try
            ElseIf (e.Result.Confidence > 0.5) And (e.Result.Text = "C-Panel") Then
                Try
                    RichTextBox1.Text = "Opening " & Actualcommand(0)
                    Process.Start("control.exe")
                Catch ex As Exception
                    RichTextBox1.Text = ex.Message
                End Try
            ElseIf (e.Result.Confidence > 0.01) And (e.Result.Text = "TaskManager") Then
                Try
                    RichTextBox1.Text = "Opening " & Actualcommand(0)
                    Process.Start("taskmgr")
                Catch ex As Exception
                    RichTextBox1.Text = ex.Message
                End Try
            ElseIf (e.Result.Confidence > 0.2) And (e.Result.Text = "CommandPrompt") Then
                Try
                    RichTextBox1.Text = "Opening " & Actualcommand(0)
                    System.Diagnostics.Process.Start("C:\Windows\system32\cmd.exe")
                Catch ex As Exception
                    RichTextBox1.Text = ex.Message
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Called for audio the engine heard but could not match to the grammar; it only prompts the
    ''' user and re-raises the event.
    ''' </summary>
    Public Sub recfailevent(ByVal sender As Object, ByVal e As RecognitionEventArgs)
        RaiseEvent SpeechRecognitionRejected(Me, e)
        RichTextBox1.Text = "What was that?"
    End Sub
    Public Sub auevent(ByVal sender As Object, ByVal e As AudioLevelUpdatedEventArgs)
        RaiseEvent AudioLevelUpdated(Me, e)
        ' AudioLevel runs from 0 to 100, so the bar's Maximum must stay at least 100 or this
        ' assignment throws.
        ProgressBar1.Value = e.AudioLevel

    End Sub


    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Drag state: MouseDown sets it, MouseUp clears it and MouseMove reads it; MouseDownX/Y hold
    ''' the grab point in client coordinates.
    ''' </summary>
    Dim IsFormBeingDragged As Boolean = False
    Dim MouseDownX As Integer
    Dim MouseDownY As Integer
    ''' <summary>
    ''' Start button. Any earlier engine is disposed first, so repeated clicks leave only one engine
    ''' listening with one set of handlers attached.
    ''' </summary>
    Private Sub Label1_Click(sender As System.Object, e As System.EventArgs) Handles Label1.Click

        If recog IsNot Nothing Then recog.Dispose()
        recog = New SpeechRecognitionEngine
        recog.SetInputToDefaultAudioDevice()
        ' Default audio device is Microphone ; You may optionally use specific audio files
        Dim programs = New Choices("wordpad", "notepad", "paint")
        ' GP1 is one verb followed by one program, e.g. "close paint"; GP2 is "goto" plus a site;
        ' GP3 is one system word. The three become alternatives of a single grammar.
        Dim GP1 As New GrammarBuilder(New Choices("open", "close"))
        GP1.Append(programs)
        Dim website = New Choices("google", "facebook", "yahoo", "apple")
        Dim GP2 As New GrammarBuilder(New Choices("goto"))
        GP2.Append(website)
        Dim System = New Choices("Calculator", "TaskManager", "MyComputer", "CommandPrompt", "C-Panel", "D-Drive", "C-Drive")
        Dim GP3 As New GrammarBuilder(System)
        Dim Mygrammer As New Grammar(New Choices(GP1, GP2, GP3))
        Mygrammer.Name = "Available programs"

        recog.LoadGrammarAsync(Mygrammer)
        ' RecognizeMode.Multiple keeps the engine listening after each result until
        ' RecognizeAsyncStop is called in Label2_Click.
        recog.RecognizeAsync(RecognizeMode.Multiple)
        AddHandler recog.AudioLevelUpdated, AddressOf auevent
        AddHandler recog.SpeechRecognized, AddressOf recevent
        AddHandler recog.SpeechRecognitionRejected, AddressOf recfailevent
        RichTextBox1.Text = "You can speak now"
    End Sub

    ''' <summary>
    ''' Stop button. If Label1 was never clicked, recog is Nothing and the call throws, which the
    ''' Catch reports as not started. The engine is kept, so the next start disposes it.
    ''' </summary>
    Private Sub Label2_Click(sender As System.Object, e As System.EventArgs) Handles Label2.Click
        Try
            recog.RecognizeAsyncStop()
            recog.UnloadAllGrammars()
            ProgressBar1.Value = 0
            RichTextBox1.Text = "Stopped"
        Catch ex As Exception
            RichTextBox1.Text = "Recognition Not Started"
        End Try


    End Sub

    Private Sub Label5_Click(sender As System.Object, e As System.EventArgs) Handles Label5.Click
        Me.WindowState = FormWindowState.Minimized

    End Sub

    Private Sub Label6_Click(sender As System.Object, e As System.EventArgs) Handles Label6.Click
        Me.Close()
    End Sub

    Private Sub Form1_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = MouseButtons.Left Then
            IsFormBeingDragged = True

            MouseDownX = e.X
            MouseDownY = e.Y

        End If
    End Sub

    Private Sub Form1_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If e.Button = MouseButtons.Left Then

            IsFormBeingDragged = False
        End If
    End Sub

    Private Sub Form1_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If IsFormBeingDragged Then
            Dim currPos As Point
            ' The form shifts by however far the cursor moved from the grab point. Example: grab
            ' at (10,5), move to (14,8), and the form moves by (4,3), keeping the same spot under
            ' the cursor.
            currPos.X = Me.Location.X + (e.X - MouseDownX)
            currPos.Y = Me.Location.Y + (e.Y - MouseDownY)

            Me.Location = currPos
        End If
    End Sub

    Private Sub SpeechRecognition_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
