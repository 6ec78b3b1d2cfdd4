''' <summary>
''' Starts the Windows Forms application on an STA thread. It sets the visual style and text
''' rendering defaults, then runs the message loop on frmMain until that form closes.
''' </summary>
Module Startup
    Public DpiModeSetResult As Boolean

    <STAThread>
    Public Sub Main()

        ' DPI awareness (PerMonitorV2) is set in App.config on .NET Framework.
        Application.EnableVisualStyles()
        ' This must run before any control is created, because Windows Forms throws once a window
        ' exists. Passing False selects GDI-based TextRenderer drawing by default.
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(frmMain)

    End Sub

    Private Sub PreArgsProc()
        Dim argv As Dictionary(Of String, String) = CM.ParseArguments("/", My.Application.CommandLineArgs)

        If argv.Count > 0 Then
            For Each arg As KeyValuePair(Of String, String) In argv
                CM.DebOut(String.Format("[DEB][ARG][KEY][{0}]", arg.Key), LVL_DEBUG)
                Select Case arg.Key
                    Case "CALIBRATION"
                End Select
                CM.DebOut(String.Format("[ARG][{0}][{1}]", arg.Key, arg.Value), LVL_DEBUG)
            Next
        End If

    End Sub

End Module
