''' <summary>
''' Holds the default time zone as a Windows time-zone identifier.
''' </summary>
Module default_value
	Public Const DEFAULT_TIMEZONE = "Tokyo Standard Time"
End Module
