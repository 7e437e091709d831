''' <summary>
''' Holds startup and initial-settings options as public fields. The empty constructor leaves each
''' field at its initializer: flags False, counters 0 and FileLimitSize 50.
''' </summary>
Public Class InitialSettingsFormInfoClass
    Public Sub New()
    End Sub

    Public StartupAction As Integer = 0
    Public UseConfig As Boolean = False
    Public SettingsLock As Boolean = False

    Public DepthAutoJudgement As Boolean = False
    Public LayerThicknessFixed As Boolean = False

    Public FileLimitSize As Integer = 50

    Public TrackPriority As Integer = 0

End Class
