Imports System.Threading
Imports Pribevel_Strings.StringSlots
Imports Xunit

' Each test starts Form1 as the program does, in a fresh working folder, and speaks to it through
' the stand-in microphone (standard input).
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Every form a test starts is listed here so Dispose can close it.
    ''' </summary>
    Private ReadOnly _forms As New List(Of Form1)

    Public Sub New()
        ' RecognizeAsync captures this context, so recognition events are sent to the test thread
        ' and handled while WaitUntil calls DoEvents.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' Settings and word list use names relative to the working folder, so each test gets its
        ' own empty random folder.
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        ' An empty reader makes the listener see end of input and sleep until Say supplies lines.
        Console.SetIn(New IO.StringReader(""))
        ' Slot files live in the shared temp folder and outlast a test, so slots 1 to 3 are
        ' cleared first.
        For slot As Integer = 1 To 3
            WriteString(slot, "")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form1 In _forms
            f.Close()
        Next
    End Sub

    ''' <summary>
    ''' Passing Nothing keeps the existing word file, which the settings test needs.
    ''' </summary>
    Private Function Start(ByVal words As String) As Form1
        If words IsNot Nothing Then IO.File.WriteAllText("VoiceCommands.txt", words)
        Dim f As New Form1()
        _forms.Add(f)
        f.Show()
        Return f
    End Function

    ' Each line is one utterance. The blank line after them is taken only once the last one has
    ' been handled.
    Private Sub Say(ByVal ParamArray lines As String())
        ' Sending an event blocks the reader until the form has handled it. The blank line matches
        ' no phrase, so once it is read (Peek below 0), the last utterance is done.
        Console.SetIn(New IO.StringReader(String.Join(vbLf, lines) & vbLf & vbLf))
        WaitUntil(Function() Console.In.Peek() < 0)
    End Sub

    Private Sub WaitUntil(ByVal done As Func(Of Boolean))
        ' Gives up after 10 seconds. DoEvents lets queued recognition events and form timers run
        ' on this thread.
        Dim deadline As Date = Now.AddSeconds(10)
        Do Until done()
            Assert.True(Now < deadline, "timed out")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    <Fact>
    Public Sub RecognizedWordReachesItsSlotAndSelectsItsLine()
        Dim f As Form1 = Start("go up" & vbCrLf & "go down")
        ' The words are lowercased and double spaces vanish, so "go down" shares two words against
        ' one for "go up"; with no slot line the result goes to slot 1.
        Say("Go  DOWN")
        Assert.Equal("go down", ReadString(1))
        Assert.Equal("go down", f.txt_ValidWords.SelectedText)
    End Sub

    <Fact>
    Public Sub LinesEndedByLfAloneAreEachALine()
        Dim f As Form1 = Start("go up" & vbLf & "cmd_slotdecodedwords 2" & vbLf & "go down")
        Say("go down")
        Assert.Equal("go down", ReadString(2))
        Assert.Equal("go down", f.txt_ValidWords.SelectedText)
    End Sub

    <Fact>
    Public Sub CmdLinesSetSlotAndConfidenceAndCommentsAreCut()
        ' "up" is one of the two words of "go up", a confidence of 0.5, below 0.9, so nothing is
        ' written. The "// go up" line is dropped entirely.
        Start("cmd_slotdecodedwords = 3" & vbCrLf & "cmd_confidence 0.9" & vbCrLf & "// go up" & vbCrLf & "go up // faster")
        Say("up")
        Assert.Equal("", ReadString(3))
        Say("go up")
        Assert.Equal("go up", ReadString(3))
        Assert.Equal("", ReadString(1))
    End Sub

    <Fact>
    Public Sub SpokenLoadSwitchesListsAndAMissingFileKeepsTheList()
        IO.File.WriteAllText("other.txt", "fire")
        ' "go load" shares two words with itself but only "load" with the open lines, and "open
        ' other" shares two words with its own line, so each utterance picks the intended phrase.
        Dim f As Form1 = Start("open missing load missing.txt" & vbCrLf & "open other load other.txt" & vbCrLf & "go load")
        Say("open missing", "go load")
        Assert.Equal("go load", ReadString(1))
        Say("open other", "fire")
        Assert.Equal("fire", f.txt_ValidWords.Text)
        Assert.Equal("fire", ReadString(1))
    End Sub

    <Fact>
    Public Sub ExternalCommandsStopRunAndLoad()
        IO.File.WriteAllText("other.txt", "fire")
        Dim f As Form1 = Start("cmd_slotexternalcommands 2" & vbCrLf & "go up")
        ' The form empties the slot once it has taken the command, which is what WaitUntil watches
        ' for.
        WriteString(2, "STOP")
        WaitUntil(Function() ReadString(2) = "")
        Say("go up")
        Assert.Equal("", ReadString(1))
        WriteString(2, "RUN")
        WaitUntil(Function() ReadString(2) = "")
        Say("go up")
        Assert.Equal("go up", ReadString(1))
        WriteString(2, "LOAD other.txt")
        WaitUntil(Function() f.txt_ValidWords.Text = "fire")
        Say("fire")
        Assert.Equal("fire", ReadString(1))
    End Sub

    <Fact>
    Public Sub RunButtonPausesAndResumesRecognition()
        Dim f As Form1 = Start("go up")
        f.btn_Run.PerformClick()
        Say("go up")
        Assert.Equal("", ReadString(1))
        f.btn_Run.PerformClick()
        Say("go up")
        Assert.Equal("go up", ReadString(1))
    End Sub

    <Fact>
    Public Sub SettingsAreKeptFromOneStartToTheNext()
        IO.File.WriteAllText("other.txt", "fire")
        Dim f As Form1 = Start("open other load other.txt")
        ' The position and the list path are expected to be saved when the form closes and
        ' restored by the next start, which is given no new word file.
        f.Bounds = New Rectangle(40, 50, 500, 300)
        Say("open other")
        f.Close()
        Dim g As Form1 = Start(Nothing)
        Assert.Equal(New Rectangle(40, 50, 500, 300), g.Bounds)
        Assert.Equal("fire", g.txt_ValidWords.Text)
    End Sub

End Class
