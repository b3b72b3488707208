Partial Class Form1

    ''' <summary>
    ''' Not read or written anywhere in this file.
    ''' </summary>
    Private EventsAreEnabled As Boolean
    ' Settings and word lists are named relative to the working folder.
    Private Const IniFile As String = "VoiceCommands.ini"
    ''' <summary>
    ''' Holds the path of the word list. Load_INI can replace it with a saved path, and RecogLoad
    ''' and RecogSave replace it with the chosen file, so Save_INI stores whichever list was opened
    ''' or saved last.
    ''' </summary>
    Private RecogTextFile As String = "VoiceCommands.txt"

#Region " Title, settings, timer precision and window position "
    Private Function AppTitleAndVersion(ByVal fullVersion As Boolean) As String
        ' The title shows Major.Minor, or all four parts of the version when fullVersion is set.
        AppTitleAndVersion = My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString(If(fullVersion, 4, 2))
    End Function
    ''' <summary>
    ''' Reads key=value lines. A line without "=" is skipped, and unknown keys are ignored. The key
    ''' ends at the first "=", so a path value may itself contain "=". Val takes only a leading
    ''' number, so "Left=12px" gives 12 and "Left=abc" gives 0, while a number beyond the Integer
    ''' range makes CInt throw.
    ''' </summary>
    Private Sub Load_INI()
        If IO.File.Exists(IniFile) Then
            For Each line As String In IO.File.ReadAllLines(IniFile)
                Dim p As Integer = line.IndexOf("="c)
                If p < 0 Then Continue For
                Dim value As String = line.Substring(p + 1)
                Select Case line.Substring(0, p)
                    Case "Left" : Me.Left = CInt(Val(value))
                    Case "Top" : Me.Top = CInt(Val(value))
                    Case "Width" : Me.Width = CInt(Val(value))
                    Case "Height" : Me.Height = CInt(Val(value))
                    Case "RecogTextFile" : RecogTextFile = value
                End Select
            Next
        End If
        ' Runs after the loop, whether or not the settings file exists, so the list comes from the
        ' saved path or else from the default name.
        ReadRecogFile()
    End Sub
    Private Sub Save_INI()
        ' Writes exactly the five keys that Load_INI reads, replacing the whole file.
        IO.File.WriteAllLines(IniFile, {"Left=" & Me.Left, "Top=" & Me.Top, "Width=" & Me.Width, "Height=" & Me.Height, "RecogTextFile=" & RecogTextFile})
    End Sub
    Private Declare Function timeBeginPeriod Lib "winmm.dll" (ByVal uPeriod As Integer) As Integer
    Private Declare Function timeEndPeriod Lib "winmm.dll" (ByVal uPeriod As Integer) As Integer
    Private Sub SchedulerMaxPrecision()
        ' Where winmm does not exist the system timer keeps its precision.
        Try
            ' Asks for 1 ms timer resolution; SchedulerDefaultPrecision must pass the same value
            ' to undo it.
            timeBeginPeriod(1)
        Catch ex As DllNotFoundException
        End Try
    End Sub
    Private Sub SchedulerDefaultPrecision()
        Try
            timeEndPeriod(1)
        Catch ex As DllNotFoundException
        End Try
    End Sub
    ''' <summary>
    ''' Clamps the window into its screen's working area. With an area 1920 wide and a form 500 wide
    ''' at Left 1700, Min gives 1420 and Max keeps it. A form wider than the area is placed at
    ''' area.Left.
    ''' </summary>
    Private Sub LimitFormPosition(ByVal f As Form)
        Dim area As Rectangle = Screen.FromControl(f).WorkingArea
        f.Location = New Point(Math.Max(area.Left, Math.Min(f.Left, area.Right - f.Width)), Math.Max(area.Top, Math.Min(f.Top, area.Bottom - f.Height)))
    End Sub
#End Region
#Region " Word list files "
    Private Function RecogFileExists(ByVal file As String) As Boolean
        RecogFileExists = IO.File.Exists(file)
    End Function
    Private Sub ReadRecogFile()
        ' A missing file gives an empty list instead of an exception, and the path is kept for a
        ' later save.
        txt_ValidWords.Text = If(RecogFileExists(RecogTextFile), IO.File.ReadAllText(RecogTextFile), "")
    End Sub
    Private Sub SaveRecogFile()
        IO.File.WriteAllText(RecogTextFile, txt_ValidWords.Text)
    End Sub
    Private Sub RecogLoad()
        Using dlg As New OpenFileDialog With {.Filter = "Text files|*.txt|All files|*.*", .RestoreDirectory = True}
            ' A cancelled dialog leaves RecogTextFile and the list unchanged.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            RecogTextFile = dlg.FileName
            ReadRecogFile()
        End Using
    End Sub
    Private Sub RecogSave()
        Using dlg As New SaveFileDialog With {.Filter = "Text files|*.txt|All files|*.*", .RestoreDirectory = True}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' The path is changed before writing, so the settings and later saves use the new
            ' file.
            RecogTextFile = dlg.FileName
            SaveRecogFile()
        End Using
    End Sub
#End Region
#Region " Text helpers "
    Private Sub TextBox_SelectLine(ByVal tb As TextBox, ByVal lineIndex As Integer)
        ' An index outside the current lines is ignored instead of throwing.
        If lineIndex < 0 OrElse lineIndex >= tb.Lines.Length Then Exit Sub
        tb.Select(tb.GetFirstCharIndexFromLine(lineIndex), tb.Lines(lineIndex).Length)
        tb.ScrollToCaret()
    End Sub
    ''' <summary>
    ''' Cuts at the first "//" and keeps the spaces before it, so "go up // faster" becomes "go up
    ''' ".
    ''' </summary>
    Private Function RemoveComments(ByVal s As String) As String
        Dim p As Integer = s.IndexOf("//")
        RemoveComments = If(p < 0, s, s.Substring(0, p))
    End Function
#End Region
End Class
