''' <summary>
''' Opens or closes a CD drive tray by sending MCI command strings through winmm. The parameterless
''' overloads act on the default cdaudio device. The named overloads open the given drive under the
''' alias "cd", set its door, then close the alias, so each call releases the alias before the next
''' one reuses it.
''' </summary>
Module Module1
    Private Declare Auto Function mciSendString Lib "winmm.dll" _
     (ByVal lpstrCommand As String, _
     ByVal lpstrReturnString As String, _
     ByVal uReturnLength As Integer, _
     ByVal hwndCallback As Integer) As Integer

    Public Sub DriveOpen()
        mciSendString("set cdaudio door open", 0, 0, 0)
    End Sub

    Public Sub DriveOpen(ByVal DriveName As String)
        ' A bare letter such as "E" becomes "E:" before it goes into the open command; longer
        ' names pass unchanged.
        If DriveName.Length = 1 Then DriveName = DriveName & ":"

        Dim ReturnString As String
        ReturnString = Space(255)
        mciSendString("Open " & DriveName & " Type cdaudio Alias cd", ReturnString, 255, 0)
        mciSendString("set cd door open", 0, 0, 0)
        mciSendString("close cd", 0, 0, 0)
    End Sub

    Public Sub DriveClose()
        mciSendString("set cdaudio door closed", 0, 0, 0)
    End Sub

    Public Sub DriveClose(ByVal DriveName As String)
        If DriveName.Length = 1 Then DriveName = DriveName & ":"

        Dim ReturnString As String
        ReturnString = Space(255)
        mciSendString("Open " & DriveName & " Type cdaudio Alias cd", ReturnString, 255, 0)
        mciSendString("set cd door closed", 0, 0, 0)
        mciSendString("close cd", 0, 0, 0)
    End Sub

End Module
