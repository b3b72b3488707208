' Stand-in for Microsoft.Speech.Recognition of the Microsoft Speech Platform SDK, which needs
' Windows and which no registry serves. It holds only the members that Form1 calls.
' The microphone is standard input: each line read is one utterance. One reader serves every
' engine; a line goes to the engine that is recognizing then and is dropped while none is.
Imports System.Globalization
Imports System.Threading

Namespace Microsoft.Speech.Recognition

    Public Enum RecognizeMode
        Multiple
    End Enum

    Public Class Choices
        Friend ReadOnly Phrases As New List(Of String)
        Public Sub Add(ParamArray phrases As String())
            Me.Phrases.AddRange(phrases)
        End Sub
    End Class

    Public Class GrammarBuilder
        Friend ReadOnly Phrases As New List(Of String)
        Public Property Culture As CultureInfo
        Public Sub Append(alternateChoices As Choices)
            Phrases.AddRange(alternateChoices.Phrases)
        End Sub
    End Class

    Public Class Grammar
        Friend ReadOnly Phrases As String()
        Public Sub New(builder As GrammarBuilder)
            Phrases = builder.Phrases.ToArray()
        End Sub
    End Class

    Public Class RecognitionResult
        Public ReadOnly Property Text As String
        Public ReadOnly Property Confidence As Single
        Friend Sub New(text As String, confidence As Single)
            Me.Text = text
            Me.Confidence = confidence
        End Sub
    End Class

    Public Class SpeechRecognizedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Result As RecognitionResult
        Friend Sub New(result As RecognitionResult)
            Me.Result = result
        End Sub
    End Class

    Public Class SpeechRecognitionEngine
        Implements IDisposable
        Private Shared _listening As SpeechRecognitionEngine
        Private Shared _microphone As Thread
        Private ReadOnly _grammars As New List(Of Grammar)
        Private _context As SynchronizationContext
        Private _audioLevel As Integer

        Public Event SpeechRecognized As EventHandler(Of SpeechRecognizedEventArgs)

        Public Sub New(culture As CultureInfo)
            If Not CultureInfo.GetCultures(CultureTypes.SpecificCultures).Contains(culture) Then
                Throw New ArgumentException("No recognizer is installed for the culture " & culture.Name & ".")
            End If
        End Sub

        ' 0 to 100: the loudness of the last utterance, taken from its length.
        Public ReadOnly Property AudioLevel As Integer
            Get
                Return _audioLevel
            End Get
        End Property

        Public Sub LoadGrammar(grammar As Grammar)
            _grammars.Add(grammar)
        End Sub

        Public Sub SetInputToDefaultAudioDevice()
            SyncLock GetType(SpeechRecognitionEngine)
                If _microphone Is Nothing Then
                    _microphone = New Thread(AddressOf Listen) With {.IsBackground = True}
                    _microphone.Start()
                End If
            End SyncLock
        End Sub

        Public Sub RecognizeAsync(mode As RecognizeMode)
            _context = SynchronizationContext.Current
            _listening = Me
        End Sub

        Public Sub RecognizeAsyncCancel()
            Interlocked.CompareExchange(_listening, Nothing, Me)
        End Sub

        Public Sub RecognizeAsyncStop()
            Interlocked.CompareExchange(_listening, Nothing, Me)
        End Sub

        ' Stops listening; the shared microphone stays open for the next engine.
        Public Sub Dispose() Implements IDisposable.Dispose
            Interlocked.CompareExchange(_listening, Nothing, Me)
        End Sub

        Private Shared Sub Listen()
            Do
                Dim line As String = Console.In.ReadLine()
                If line Is Nothing Then
                    Thread.Sleep(50)
                Else
                    Dim engine As SpeechRecognitionEngine = _listening
                    If engine IsNot Nothing Then engine.Hear(line)
                End If
            Loop
        End Sub

        ' The grammar's phrase that shares most words with the utterance is the result; among
        ' equals, the one with the larger share of its words heard. Nothing is raised when no word
        ' matches.
        Private Sub Hear(utterance As String)
            Dim heard As String() = Words(utterance)
            _audioLevel = Math.Min(100, utterance.Trim().Length * 5)
            Dim best As String = Nothing, bestCommon As Integer, bestConfidence As Single
            For Each phrase As String In _grammars.SelectMany(Function(g) g.Phrases)
                Dim phraseWords As String() = Words(phrase)
                If phraseWords.Length = 0 Then Continue For
                Dim common As Integer = phraseWords.Count(Function(w) heard.Contains(w))
                Dim confidence As Single = CSng(common / phraseWords.Length)
                If common > bestCommon OrElse (common > 0 AndAlso common = bestCommon AndAlso confidence > bestConfidence) Then
                    best = phrase : bestCommon = common : bestConfidence = confidence
                End If
            Next
            If best Is Nothing Then Exit Sub
            Dim e As New SpeechRecognizedEventArgs(New RecognitionResult(best, bestConfidence))
            If _context Is Nothing Then
                RaiseEvent SpeechRecognized(Me, e)
            Else
                _context.Send(Sub() RaiseEvent SpeechRecognized(Me, e), Nothing)
            End If
        End Sub

        Private Shared Function Words(text As String) As String()
            Return text.ToLowerInvariant().Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        End Function
    End Class

End Namespace
