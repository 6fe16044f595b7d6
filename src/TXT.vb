''' <summary>
''' Calls the ftrobopy object "txt" that ConnectTXT created in session Session, and returns what
''' the device's Python shell answered.
''' </summary>
Public Class TXT

    Public Shared Function setSoundIndex(Session As Integer, Index As Integer) As String
        Return Call_ftrobopy(Session, "setSoundIndex(" & Index & ")")
    End Function

    Public Shared Function setSoundRepeat(Session As Integer, Count As Integer) As String
        Return Call_ftrobopy(Session, "setSoundRepeat(" & Count & ")")
    End Function

    Public Shared Function incrSoundCmdId(Session As Integer) As String
        Return Call_ftrobopy(Session, "incrSoundCmdId()")
    End Function

    Private Shared Function Call_ftrobopy(Session As Integer, Method As String) As String
        Try
            ftRoboRemote.Shells(Session).WriteLine("txt." & Method)
            Return ftRoboRemote.Shells(Session).Expect(">>> ", ftRoboRemote.PythonWait)
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
