''' <summary>
''' Holds program-wide constants and shared mutable state: boot phase codes 0 to 3 with BOOT_MODE
''' starting at the startup phase, a -1 sentinel, DoEvents flags and debug and registration flags.
''' The time zone is resolved by id when the module initializes, and that lookup throws if the id is
''' unknown.
''' </summary>
Module GBL
    Public Const BOOT_STARTUP As Integer = 0         'Startup event

    Public Const BOOT_LOAD As Integer = 1            'Load event

    Public Const BOOT_SHOW As Integer = 2            ' just before form shows

    Public Const BOOT_RUN As Integer = 3            ' completed


    Public Const NOT_USED_NM As Integer = -1

    Public Const DOEVENTS_YES As Boolean = True
    Public Const DOEVENTS_NO As Boolean = False

    Public BOOT_MODE As Integer = BOOT_STARTUP
    Public DATA_BASE_DIR As String = ""

    Public Const PGS_MAIN As String = "1"

    Public Const FIT_MAX = 9

    Public DEBPRN As Boolean = False

    Public myTimeZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById("Tokyo Standard Time")

    Public flgRegMode As Boolean = False

End Module
