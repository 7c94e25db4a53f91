' The settings of the current run: Form1_Load sets them at every start.
Module AppSettings

    Private DataDir As String
    Private DebugMode As Boolean

    Public Sub SetDataDir(ByVal Dir As String)
        DataDir = Dir
    End Sub

    Public Sub SetDebug(ByVal Value As Boolean)
        DebugMode = Value
    End Sub

    Public Function IsDebug() As Boolean
        Return DebugMode
    End Function

    Public Sub SwitchDebug()
        DebugMode = Not DebugMode
    End Sub
End Module
