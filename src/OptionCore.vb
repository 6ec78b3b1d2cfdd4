''' <summary>
''' The options that frmMain reads from the INI file and the Option dialog sets. opt is the one
''' instance; the fit slots are zero-based (FIT1 is fit(0)).
''' </summary>
Public Module OptionCore

    Public Structure T_FIT
        Public title As String
        Public menu As String
        Public rect As Rectangle
    End Structure

    Public Class T_OPTION
        Public p2pMode As Integer
        Public imageMode As Integer
        Public judgeGap As Integer
        Public mouseRight As Integer
        Public mouseCenter As Integer
        Public aftTargetTitle As String = ""
        Public aftCycle As Integer
        Public aftDetect As Boolean
        Public aftTarget As T_POSSIZE
        Public aftTGL As T_POSSIZE
        Public fit(8) As T_FIT

        Public Sub SetAutoFit(title As String, cycle As Integer, detect As Boolean, target As T_POSSIZE, tgl As T_POSSIZE)
            aftTargetTitle = If(title, "")
            aftCycle = cycle
            aftDetect = detect
            aftTarget = target
            aftTGL = tgl
        End Sub

        ''' <summary>
        ''' fitNo counts from 1 (FIT1 to FIT9).
        ''' </summary>
        Public Sub SetFit(fitNo As Integer, menu As String, title As String, rect As Rectangle)
            fit(fitNo - 1).menu = If(menu, "")
            fit(fitNo - 1).title = If(title, "")
            fit(fitNo - 1).rect = rect
        End Sub
    End Class

    Public opt As New T_OPTION

End Module
