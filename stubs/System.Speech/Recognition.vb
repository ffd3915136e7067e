' Stand-in for the framework's System.Speech recognizer: Windows' speech engine and its microphone
' can't be had under Mono. The default audio device is the program's standard input, and each line
' read there is one utterance, matched against every phrase of the loaded grammars.

''' <summary>How long the recognizer listens; only Multiple is used: until RecognizeAsyncStop.</summary>
Public Enum RecognizeMode
    Multiple = 1
End Enum

''' <summary>Alternatives: any one of its words or phrases.</summary>
Public Class Choices
    Friend ReadOnly Phrases As New List(Of String)

    Public Sub New(ParamArray words As String())
        Phrases.AddRange(words)
    End Sub

    Public Sub New(ParamArray builders As GrammarBuilder())
        For Each builder In builders
            Phrases.AddRange(builder.Phrases)
        Next
    End Sub
End Class

''' <summary>A sequence: each appended part follows the ones before it.</summary>
Public Class GrammarBuilder
    Friend Phrases As New List(Of String)

    Public Sub New(alternatives As Choices)
        Phrases.AddRange(alternatives.Phrases)
    End Sub

    Public Sub Append(alternatives As Choices)
        Phrases = (From first In Phrases From last In alternatives.Phrases Select first & " " & last).ToList()
    End Sub

    Public Shared Widening Operator CType(alternatives As Choices) As GrammarBuilder
        Return New GrammarBuilder(alternatives)
    End Operator
End Class

Public Class Grammar
    Friend ReadOnly Phrases As List(Of String)
    Public Property Name As String

    Public Sub New(builder As GrammarBuilder)
        Phrases = builder.Phrases
    End Sub
End Class

Public Class RecognizedWordUnit
    Public ReadOnly Property Text As String

    Friend Sub New(text As String)
        Me.Text = text
    End Sub
End Class

Public Class RecognitionResult
    Public ReadOnly Property Text As String
    Public ReadOnly Property Confidence As Single
    Public ReadOnly Property Words As RecognizedWordUnit()

    Friend Sub New(text As String, confidence As Single)
        Me.Text = text
        Me.Confidence = confidence
        Words = Array.ConvertAll(text.Split(" "c), Function(word) New RecognizedWordUnit(word))
    End Sub
End Class

Public Class RecognitionEventArgs
    Inherits EventArgs
    Public ReadOnly Property Result As RecognitionResult

    Friend Sub New(result As RecognitionResult)
        Me.Result = result
    End Sub
End Class

Public Class SpeechRecognizedEventArgs
    Inherits RecognitionEventArgs

    Friend Sub New(result As RecognitionResult)
        MyBase.New(result)
    End Sub
End Class

Public Class SpeechRecognitionRejectedEventArgs
    Inherits RecognitionEventArgs

    Friend Sub New(result As RecognitionResult)
        MyBase.New(result)
    End Sub
End Class

Public Class AudioLevelUpdatedEventArgs
    Inherits EventArgs
    Public ReadOnly Property AudioLevel As Integer

    Friend Sub New(level As Integer)
        AudioLevel = level
    End Sub
End Class

Public Class SpeechRecognitionEngine
    Implements IDisposable
    ''' <summary>Below this confidence an utterance fits no phrase and is rejected.</summary>
    Private Const Rejection As Single = 0.5
    ' One thread reads the input for every engine, so an engine started later hears the lines
    ' that follow, and a stopped one hears nothing more.
    Private Shared ReadOnly Listening As New List(Of SpeechRecognitionEngine)
    Private Shared Reader As Threading.Thread
    Private ReadOnly Context As Threading.SynchronizationContext = If(Threading.SynchronizationContext.Current, New Threading.SynchronizationContext)
    Private ReadOnly Grammars As New List(Of Grammar)
    Private Input As IO.TextReader

    Public Event AudioLevelUpdated As EventHandler(Of AudioLevelUpdatedEventArgs)
    Public Event SpeechRecognized As EventHandler(Of SpeechRecognizedEventArgs)
    Public Event SpeechRecognitionRejected As EventHandler(Of SpeechRecognitionRejectedEventArgs)

    Public Sub SetInputToDefaultAudioDevice()
        Input = Console.In
    End Sub

    Public Sub LoadGrammarAsync(grammar As Grammar)
        Grammars.Add(grammar)
    End Sub

    Public Sub UnloadAllGrammars()
        Grammars.Clear()
    End Sub

    Public Sub RecognizeAsync(mode As RecognizeMode)
        SyncLock Listening
            Listening.Add(Me)
            If Reader Is Nothing Then
                Reader = New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
                Reader.Start(Input)
            End If
        End SyncLock
    End Sub

    Public Sub RecognizeAsyncStop()
        SyncLock Listening
            Listening.Remove(Me)
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RecognizeAsyncStop()
    End Sub

    Private Shared Sub Listen(input As Object)
        Dim reader = CType(input, IO.TextReader)
        Dim utterance = reader.ReadLine()
        Do Until utterance Is Nothing
            SyncLock Listening
                For Each engine In Listening
                    engine.Context.Post(AddressOf engine.Hear, utterance)
                Next
            End SyncLock
            utterance = reader.ReadLine()
        Loop
    End Sub

    ''' <summary>Raises the events for one utterance, on the thread that created the engine.</summary>
    Private Sub Hear(utterance As Object)
        SyncLock Listening
            If Not Listening.Contains(Me) Then Return
        End SyncLock
        Dim heard = CStr(utterance).Trim()
        ' Each letter heard adds to the level, as a longer utterance carries more sound.
        RaiseEvent AudioLevelUpdated(Me, New AudioLevelUpdatedEventArgs(Math.Min(100, 5 * heard.Length)))
        Dim best As RecognitionResult = Nothing
        For Each phrase In Grammars.SelectMany(Function(grammar) grammar.Phrases)
            Dim candidate As New RecognitionResult(phrase, Fit(heard, phrase))
            If best Is Nothing OrElse candidate.Confidence > best.Confidence Then best = candidate
        Next
        If best IsNot Nothing AndAlso best.Confidence >= Rejection Then
            RaiseEvent SpeechRecognized(Me, New SpeechRecognizedEventArgs(best))
        Else
            RaiseEvent SpeechRecognitionRejected(Me, New SpeechRecognitionRejectedEventArgs(best))
        End If
    End Sub

    ''' <summary>1 less the share of letters that differ (edit distance), ignoring case.</summary>
    Private Shared Function Fit(heard As String, phrase As String) As Single
        Dim a = heard.ToLowerInvariant(), b = phrase.ToLowerInvariant()
        Dim distance(b.Length) As Integer
        For j = 0 To b.Length
            distance(j) = j
        Next
        For i = 1 To a.Length
            Dim diagonal = distance(0)
            distance(0) = i
            For j = 1 To b.Length
                Dim above = distance(j)
                distance(j) = Math.Min(Math.Min(above, distance(j - 1)) + 1, diagonal + If(a(i - 1) = b(j - 1), 0, 1))
                diagonal = above
            Next
        Next
        Return 1 - CSng(distance(b.Length) / Math.Max(a.Length, b.Length))
    End Function
End Class
