Imports SCRIPTAUTO.Commands

Module Startup
    Public DpiModeSetResult As Boolean

    <STAThread>
    Public Sub Main()

        ' DPI awareness (PerMonitorV2) is set in App.config on .NET Framework.
        Application.EnableVisualStyles()
        ' Must come before the first window is created, or Windows Forms throws.
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(frmMain)

    End Sub

    Private Sub PreArgsProc()
        Dim prms As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs

        Dim argv As Dictionary(Of String, String) = CM.ParseArguments("/", prms)

        If argv.Count > 0 Then
            For Each as1 As KeyValuePair(Of String, String) In argv
                CM.DebOut(String.Format("[DEB][ARG][KEY][{0}]", as1.Key), &H40000000UI)
                Select Case as1.Key
                    Case "CALIBRATION"
                End Select
                CM.DebOut(String.Format("[ARG][{0}][{1}]", as1.Key, as1.Value), &H40000000UI)
            Next
        End If

    End Sub

End Module
