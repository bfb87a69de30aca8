' Stand-in for the members of My.Computer that Visual Basic's run-time for Mono gets wrong, built
' into the program only when not on Windows: Keyboard's CapsLock and ScrollLock, which it answers
' with a fixed False, and Audio.Play, whose sound player ends the program from a thread of its own
' when the wave file is missing, where Windows throws FileNotFoundException to the caller.
Namespace My

    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Keyboard() As KeyboardToggles
            Get
                Return New KeyboardToggles
            End Get
        End Property

        Public Shadows ReadOnly Property Audio() As WaveAudio
            Get
                Return New WaveAudio
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Reads the toggles from the key table that frmMain reads for Num Lock and Insert.
    ''' </summary>
    Friend Class KeyboardToggles
        Inherits Microsoft.VisualBasic.Devices.Keyboard

        Public Shadows ReadOnly Property CapsLock() As Boolean
            Get
                Return frmMain.GetKeyState(VK_CAPITAL)
            End Get
        End Property

        Public Shadows ReadOnly Property ScrollLock() As Boolean
            Get
                Return frmMain.GetKeyState(VK_SCROLL)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Plays a wave file in the background, the only mode the program uses, and throws at once,
    ''' as on Windows, when the file is missing.
    ''' </summary>
    Friend Class WaveAudio
        Inherits Microsoft.VisualBasic.Devices.Audio

        Public Shadows Sub Play(ByVal location As String, ByVal playMode As AudioPlayMode)
            If Not System.IO.File.Exists(location) Then Throw New System.IO.FileNotFoundException(Nothing, location)
            Call New System.Media.SoundPlayer(location).Play()
        End Sub
    End Class

End Namespace
