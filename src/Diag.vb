''' <summary>
''' Log-level groups for CM.DebOut, named by the part of the program that logs: ERR for errors
''' ([ERR]), INF for information ([INF]) and DF for debug traces ([DEB]).
''' </summary>
Public Module Diag

    Public NotInheritable Class ERR
        Public Const UI As UInteger = LVL_ERR
    End Class

    Public NotInheritable Class INF
        Public Const UTIL As UInteger = LVL_INFO
        Public Const DLG As UInteger = LVL_INFO
    End Class

    Public NotInheritable Class DF
        Public Const AFT As UInteger = LVL_DEBUG
        Public Const TGL As UInteger = LVL_DEBUG
    End Class

End Module
