' Turns a user-edited list of phrases into a speech recognition grammar and listens on the default
' microphone. Each accepted phrase is written to a numbered string slot, and its source line is
' highlighted. ParseSrLines rebuilds SR_Words and the cmd_ settings from the text box, then
' StartSREngine builds a fresh engine from SR_Words, so editing or loading a list always parses
' first and starts the engine second. Running gates every start, and a timer shows the audio level
' and polls an optional slot for RUN, STOP and LOAD commands from other programs.
Imports Pribevel_Strings.StringSlots

Public Class Form1

    Private _sre As Microsoft.Speech.Recognition.SpeechRecognitionEngine = Nothing
    Private _strCulture As String = "en-us"
    Private _recognizing As Boolean
    Friend Running As Boolean = True

    Private SRTextChanged As Boolean = False
    Private SR_Words() As SR_Word = {}

    ''' <summary>
    ''' Slot that receives each recognized phrase; cmd_slotdecodedwords overrides it and each parse
    ''' resets it to 1.
    ''' </summary>
    Private SlotText_DecodedWords As Integer = 1
    ''' <summary>
    ''' Slot polled for external commands; -1, the value each parse resets it to, or anything lower
    ''' turns polling off.
    ''' </summary>
    Private SlotText_ExternalCommands As Integer = -1
    ''' <summary>
    ''' Minimum recognizer confidence for a result to be acted on; cmd_confidence sets it and each
    ''' parse resets it to 0.6.
    ''' </summary>
    Private Confidence As Single = 0.6
    ''' <summary>
    ''' One spoken phrase: its text, the box line it came from (used for highlighting), and an
    ''' optional "load" command with its file argument.
    ''' </summary>
    Private Structure SR_Word
        Public LineIndex As Integer
        Public SR_text As String
        Public Cmd As String
        Public CmdParams As String
    End Structure
#Region " Initialize and close form "
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Text set while loading must not count as a user edit, so TextChanged is muted until
        ' setup finishes.
        EventsAreEnabled = False
        Me.Text = AppTitleAndVersion(False)
        Load_INI()
        ' Parsing must come before UpdateRunStatus, because starting the engine builds its grammar
        ' from SR_Words.
        ParseSrLines()
        UpdateRunStatus()
        EventsAreEnabled = True
        Timer1.Start()
        Me.Opacity = 1
        SchedulerMaxPrecision()
    End Sub
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Stopping first detaches the recognition handler, so results no longer reach the decoder
        ' while settings are saved.
        StopSREngine()
        Save_INI()
        SchedulerDefaultPrecision()
    End Sub
    Private Sub Form1_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
        LimitFormPosition(Me)
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If _recognizing Then
            ProgressBar1.ForeColor = Color.Green
            ' Shown only while recognizing, and refreshed on every tick from the engine's current
            ' input level.
            ProgressBar1.Value = _sre.AudioLevel
            ProgressBar1.Visible = True
        Else
            ProgressBar1.Visible = False
        End If
        ' External commands are polled here, so at most one is handled per tick.
        DecodeExternalCommands()
    End Sub
    Private Sub ShowErrorMessage()
        ' Clearing Running makes UpdateRunStatus stop instead of start, and no start is attempted
        ' again until Running is set.
        Running = False
        UpdateRunStatus()
        MessageBox.Show("Please install the Speech Platform Runtime (32 or 64 bit)" & vbCrLf & "and the preferred languages TTS and SR voices", "Message from Pribevel VoiceCommands", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Process.Start(".\Installers")
    End Sub
#End Region
#Region " RunPause / Load / Save Buttons "
    Private Sub btn_RecogLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_RecogLoad.Click
        ' The current list is saved before another is loaded, then parsed, and the engine is
        ' rebuilt with the new phrases.
        SaveRecogFile()
        RecogLoad()
        ParseSrLines()
        StartSREngine()
    End Sub
    Private Sub btn_RecogSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_RecogSave.Click
        RecogSave()
    End Sub
    Private Sub btn_Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Run.Click
        Running = Not Running
        UpdateRunStatus()
    End Sub
    Private Sub UpdateRunStatus()
        If Running Then
            btn_Run.BackColor = Color.Orange
            StartSREngine()
        Else
            btn_Run.BackColor = Color.WhiteSmoke
            StopSREngine()
        End If
    End Sub
#End Region
#Region " Show microphone control panel "
    Private Sub btn_Microphone_Click(sender As Object, e As EventArgs) Handles btn_Microphone.Click
        Shell("control mmsys.cpl,,1", AppWinStyle.NormalFocus, False)
    End Sub
#End Region
#Region " TextBox Edit events "
    Private Sub txt_ValidWords_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt_ValidWords.MouseClick
        ' Recognition stops while the user edits so half-typed phrases are not matched; the
        ' lighter background marks edit mode.
        StopSREngine()
        txt_ValidWords.BackColor = Color.FromArgb(250, 250, 240)
    End Sub
    Private Sub txt_ValidWords_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_ValidWords.TextChanged
        If Not EventsAreEnabled Then Exit Sub
        SRTextChanged = True
    End Sub
    Private Sub txt_ValidWords_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_ValidWords.MouseLeave
        If Not EventsAreEnabled Then Exit Sub
        ' Only changed text is saved and reparsed; either way the engine is restarted, since the
        ' click stopped it.
        If SRTextChanged Then
            SaveRecogFile()
            ParseSrLines()
            SRTextChanged = False
            StartSREngine()
        Else
            StartSREngine()
        End If
        txt_ValidWords.BackColor = Color.FromArgb(240, 240, 240)
    End Sub
#End Region
#Region " Core SR Pause / Restart Engine / Restart Grammar "
    Private Sub RecognizePause()
        If _sre IsNot Nothing Then
            ' Cancel ends a pending recognition at once before Stop; neither call disposes the
            ' engine, so RecognizeRestart can reuse it.
            _sre.RecognizeAsyncCancel()
            _sre.RecognizeAsyncStop()
            _recognizing = False
        End If
    End Sub
    Private Sub RecognizeRestart()
        If Not Running Then Exit Sub
        If _sre IsNot Nothing Then
            Try 'to fix problems of "RecognizeAync" under XP
                _sre.RecognizeAsync(Microsoft.Speech.Recognition.RecognizeMode.Multiple)
            Catch
            End Try
            _recognizing = True
        End If
    End Sub
    Private Sub StopSREngine()
        If _sre IsNot Nothing Then
            ' The handler is removed so a stopped engine cannot write decoded words; the engine
            ' itself is disposed only by StartSREngine.
            RemoveHandler _sre.SpeechRecognized, AddressOf sre_SpeechRecognized
            _sre.RecognizeAsyncCancel()
            _sre.RecognizeAsyncStop()
        End If
        _recognizing = False
    End Sub
    Private Sub StartSREngine()
        If Not Running Then Exit Sub
        ' A new engine is built on every start, so the old one is stopped and disposed first, and
        ' the grammar always matches the current SR_Words and culture.
        If _sre IsNot Nothing Then
            _sre.RecognizeAsyncCancel()
            _sre.RecognizeAsyncStop()
            _sre.Dispose()
            _sre = Nothing
        End If
        Try
            ' If the culture from cmd_recoglanguage cannot be used to create the engine, the
            ' exception leads to ShowErrorMessage.
            _sre = New Microsoft.Speech.Recognition.SpeechRecognitionEngine(New System.Globalization.CultureInfo(_strCulture))
        Catch
            ShowErrorMessage()
            Exit Sub
        End Try
        Dim cspe As Microsoft.Speech.Recognition.Choices = New Microsoft.Speech.Recognition.Choices()
        For Each sr As SR_Word In SR_Words
            cspe.Add(sr.SR_text)
        Next
        ' Keeps at least one alternative in the Choices even when no phrase lines exist.
        cspe.Add(" ")
        Dim gb As Microsoft.Speech.Recognition.GrammarBuilder = New Microsoft.Speech.Recognition.GrammarBuilder()
        gb.Culture = New System.Globalization.CultureInfo(_strCulture)
        gb.Append(cspe)
        _sre.LoadGrammar(New Microsoft.Speech.Recognition.Grammar(gb))
        AddHandler _sre.SpeechRecognized, AddressOf sre_SpeechRecognized
        _sre.SetInputToDefaultAudioDevice()
        ' Multiple mode keeps listening after each result instead of stopping after the first one.
        _sre.RecognizeAsync(Microsoft.Speech.Recognition.RecognizeMode.Multiple)
        _recognizing = True
    End Sub
#End Region
#Region " Enhance functions "
    ' "sre_SpeechRecognized" event handler.
    Private Sub sre_SpeechRecognized(ByVal sender As Object, ByVal e As Microsoft.Speech.Recognition.SpeechRecognizedEventArgs)
        DecodeRecognizedWord(e.Result)
    End Sub
#End Region
#Region " Prepare List of Words to recognize "
    Private Sub ParseSrLines()
        ' The slots and confidence are reset first, so deleting their cmd_ line restores the
        ' default on the next parse; _strCulture keeps its last value.
        SlotText_DecodedWords = 1 : SlotText_ExternalCommands = -1
        Confidence = 0.6
        SR_Words = {}
        ' The box's own Lines holds each line of the box whatever its line end (CR LF, or LF alone
        ' as typed under Mono), so each index is the line that TextBox_SelectLine selects.
        Dim lines As String() = txt_ValidWords.Lines
        For lineIndex As Integer = 0 To lines.Length - 1
            Dim s As String = lines(lineIndex)
            s = RemoveComments(s)
            ' Tabs and runs of spaces collapse to single spaces, so "open<tab>  notes" splits into
            ' exactly two fields.
            s = ReplaceMultipleSpacesAndTrim(s)
            s = s.Trim
            'Remove the comments at the end of the line
            If s.StartsWith("-") Or s.StartsWith("'") Or s.StartsWith("//") Then Continue For
            'Avoid to do the loop for all lines. 
            If s <> "" Then
                'split line into fields
                Dim sa As String() = s.Split(" "c)
                If sa.Length > 0 Then
                    'Get name of cmd_ special lines.
                    If sa(0).ToLower.StartsWith("cmd_") Then
                        Select Case sa(0).ToLower
                            ' CollectFields drops a leading "=", so "cmd_confidence = 0.7" and
                            ' "cmd_confidence 0.7" both give 0.7; Val returns 0 for text that does
                            ' not start with a number.
                            Case "cmd_slotdecodedwords" : SlotText_DecodedWords = CInt(Val(CollectFields(sa)))
                            Case "cmd_slotexternalcommands" : SlotText_ExternalCommands = CInt(Val(CollectFields(sa)))
                            Case "cmd_recoglanguage" : _strCulture = CollectFields(sa)
                            Case "cmd_confidence" : Confidence = CSng(Val(CollectFields(sa)))
                            Case Else
                                ' Any other cmd_ word only shows a message; the line adds no
                                ' phrase.
                                MessageBox.Show("Unrecognized command """ & s & """", "Message from Pribevel VoiceCommands", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                        'Process line with command words for SR (a line may contain more than one word)
                    Else
                        Dim newWord As SR_Word = Nothing
                        newWord.LineIndex = lineIndex

                        Dim firstParamPos As Integer = -1
                        newWord.Cmd = ""
                        ' "load" counts only from the second field to the second-to-last, so it
                        ' needs a phrase before it and a file after it. For example, "open notes
                        ' load notes.txt" gives SR_text "open notes", Cmd "load" and CmdParams
                        ' "notes.txt", while "load file" stays a plain phrase.
                        For i As Integer = 1 To sa.Length - 2
                            If sa(i).ToLower = "load" Then
                                newWord.Cmd = sa(i)
                                firstParamPos = i
                                For i2 As Integer = i + 1 To sa.Length - 1
                                    newWord.CmdParams &= sa(i2) & " "
                                Next
                                newWord.CmdParams = newWord.CmdParams.Trim
                                Exit For
                            End If
                        Next
                        ' Without a load command, every field belongs to the spoken phrase.
                        If firstParamPos < 0 Then firstParamPos = sa.Length
                        For i As Integer = 0 To firstParamPos - 1
                            newWord.SR_text &= sa(i) & " "
                        Next
                        newWord.SR_text = newWord.SR_text.Trim()
                        ' Grows the array by one slot and keeps the existing entries; the new word
                        ' goes into the last slot.
                        ReDim Preserve SR_Words(SR_Words.Length)
                        SR_Words(SR_Words.Length - 1) = newWord
                    End If
                End If
            End If
        Next
    End Sub
    Private Function CollectFields(ByVal sa As String()) As String
        Dim t As String = ""
        For i As Integer = 1 To sa.Length - 1
            ' Only a "=" in the second field is skipped; later ones stay in the value.
            If i = 1 And sa(1) = "=" Then Continue For
            t &= sa(i) & " "
        Next
        CollectFields = t.Trim
    End Function
    Private Function ReplaceMultipleSpacesAndTrim(ByVal s As String) As String
        s = s.Replace(vbTab, " ")
        s = s.Replace(vbCr, " ")
        s = s.Replace(vbLf, " ")
        ' The replace repeats until no double space remains; for example, four spaces become two,
        ' then one.
        While s.Contains("  ")
            s = s.Replace("  ", " ")
        End While
        ReplaceMultipleSpacesAndTrim = (s.Trim)
    End Function
#End Region
#Region " Decode Recognized Word "
    Private Sub DecodeRecognizedWord(ByVal result As Microsoft.Speech.Recognition.RecognitionResult)
        ' Results below the confidence threshold are ignored entirely.
        If result.Confidence < Confidence Then Exit Sub
        Dim recognized As String = result.Text.ToLower
        For Each sr As SR_Word In SR_Words

            ' The match is case-insensitive against the whole phrase, and the first matching line
            ' wins when phrases repeat.
            If sr.SR_text.ToLower = recognized Then
                'Write recognized word in the string slot 1
                Select Case sr.Cmd.ToLower
                    Case "load"
                        LoadRecogFile(sr.CmdParams)
                    Case Else
                        ' The phrase is reported as written in the box, not in the recognizer's
                        ' lowercased form.
                        WriteString(SlotText_DecodedWords, sr.SR_text)
                        TextBox_SelectLine(txt_ValidWords, sr.LineIndex)
                End Select
                Exit For
            End If

        Next
    End Sub
    Private Sub LoadRecogFile(ByVal file As String)
        ' A missing file leaves the current list and engine untouched.
        If RecogFileExists(file) Then
            StopSREngine()
            ' The current list is saved before RecogTextFile is switched to the new file.
            SaveRecogFile()
            RecogTextFile = file
            ReadRecogFile()
            ParseSrLines()
            StartSREngine()
        End If
    End Sub
#End Region
#Region " Get Text Commands from External Programs "
    Private Sub DecodeExternalCommands()
        If SlotText_ExternalCommands <= -1 Then Exit Sub
        Dim cmd As String = ReadString(SlotText_ExternalCommands)
        If cmd = "" Then Exit Sub
        ' The slot is cleared right after reading, so each external command runs once.
        WriteString(SlotText_ExternalCommands, "")
        Select Case cmd.ToLower
            ' In these single-line Ifs, both statements after Then are conditional, so
            ' UpdateRunStatus runs only on a real state change.
            Case "run" : If Not Running Then Running = True : UpdateRunStatus()
            Case "stop" : If Running Then Running = False : UpdateRunStatus()
            Case Else
                If cmd.ToLower.StartsWith("load ") Then
                    ' The five characters "load " are cut off, so "LOAD Notes.txt" loads
                    ' "notes.txt", lowercased.
                    cmd = cmd.ToLower.Substring(5)
                    LoadRecogFile(cmd)
                Else
                    MessageBox.Show("Unrecognized external command """ & cmd & """" & vbCrLf & vbCrLf & "Valid External Commands are: RUN / STOP / LOAD FileName.txt", "Message from Pribevel VoiceCommands", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
        End Select
    End Sub
#End Region
End Class
