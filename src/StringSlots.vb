Namespace Global.Pribevel_Strings
    ' String slots shared with other programs on this machine: slot n is the file
    ' Pribevel_Strings/slot<n>.txt in the temp folder. A slot never written reads as "".
    Public Module StringSlots
        Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "Pribevel_Strings")

        Public Function ReadString(ByVal slot As Integer) As String
            Dim file As String = SlotFile(slot)
            If Not IO.File.Exists(file) Then Return ""
            Return IO.File.ReadAllText(file)
        End Function

        Public Sub WriteString(ByVal slot As Integer, ByVal text As String)
            IO.Directory.CreateDirectory(Folder)
            IO.File.WriteAllText(SlotFile(slot), text)
        End Sub

        Private Function SlotFile(ByVal slot As Integer) As String
            Return IO.Path.Combine(Folder, "slot" & slot & ".txt")
        End Function
    End Module
End Namespace
