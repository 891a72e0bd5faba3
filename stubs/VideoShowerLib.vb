' Stand-in for VideoShowerLib, the video renderer (a renderer is not rebuilt here): it keeps the
' window, the loaded link and the play state it is given, and draws nothing.
Namespace VideoShowerLib

    Public Class video
        Public Property WindowHandle As Integer
        Public Property CurrentLink As String = String.Empty
        Public Property IsPlaying As Boolean
        Public Property IsBlank As Boolean

        Public Sub initSDL(ByVal handle As Integer)
            WindowHandle = handle
        End Sub

        Public Sub blankScreen()
            IsPlaying = False
            IsBlank = True
        End Sub

        Public Sub loadVideo(ByVal link As String)
            CurrentLink = link
            IsBlank = False
        End Sub

        Public Sub play()
            IsPlaying = CurrentLink <> String.Empty
        End Sub

        Public Sub unLoad()
            CurrentLink = String.Empty
            IsPlaying = False
        End Sub
    End Class

    Public Class videoClass
        Inherits video
    End Class

End Namespace
