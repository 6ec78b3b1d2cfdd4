Imports System.IO

''' <summary>
''' The licence of this copy. A licence is an e-mail and its key, kept in LICENSE_FILE in the keys
''' folder (frmMain.GetKeyFileDir); the key of mode 2 or 3 is
''' KeyGenerator.GenerateLicenseKey(e-mail, KeyGenerator.GetSKey(mode)). Without a valid licence the
''' copy runs as the trial (1).
''' </summary>
Public Class LicenseManager

    ''' <summary>
    ''' The licence file in the keys folder: a text file with the e-mail on the first line and the
    ''' key on the second. frmRegister writes it, Inz reads it.
    ''' </summary>
    Public Const LICENSE_FILE As String = "license.key"

    ''' <summary>
    ''' 0 NG, 1 Trial, 2 Normal, 3 Pro. The trial until Inz has read the licence.
    ''' </summary>
    Public Shared LICENSE_MODE As Integer = 1

    ''' <summary>
    ''' Days left in the trial. No trial date is kept, so this is TRIALDAYS.
    ''' </summary>
    Public Shared DAYSLEFT As Integer = TRIALDAYS

    ''' <summary>
    ''' The e-mail of the licence Inz accepted ("" in the trial).
    ''' </summary>
    Private Shared licenseEmail As String = ""

    ''' <summary>
    ''' True when the current mode reaches level.
    ''' </summary>
    Public Shared Function JudgeLicense(level As Integer) As Boolean
        Return LICENSE_MODE >= level
    End Function

    ''' <summary>
    ''' The licence line of the version dialog: the mode's name, and the registered e-mail if any.
    ''' </summary>
    Public Shared Function GetLicenseString() As String
        Dim rc As String = $"{LICENSE_NAME(LICENSE_MODE)} License"
        If licenseEmail <> "" Then
            rc &= $" ({licenseEmail})"
        End If
        Return rc
    End Function

    ''' <summary>
    ''' The mode whose key is key for email, Pro (3) tried before Normal (2), or 0 when neither
    ''' matches. Only these modes have a secret (GetSKey gives "" to the others), so no other mode
    ''' can be matched.
    ''' </summary>
    Public Shared Function KeyMode(email As String, key As String) As Integer
        For Each mode As Integer In {3, 2}
            If key = KeyGenerator.GenerateLicenseKey(email, KeyGenerator.GetSKey(mode)) Then
                Return mode
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Reads the licence file in keyDir and sets LICENSE_MODE from it: the mode of a matching key,
    ''' otherwise (no file, fewer than two lines, or a key that matches no mode) the trial. Returns
    ''' the mode.
    ''' </summary>
    Public Function Inz(keyDir As String) As Integer
        Dim fname As String = Path.Combine(keyDir, LICENSE_FILE)
        Dim mode As Integer = 0
        Dim lines As String() = {}

        licenseEmail = ""
        DAYSLEFT = TRIALDAYS
        If File.Exists(fname) Then
            lines = File.ReadAllLines(fname)
            If lines.Length >= 2 Then
                mode = KeyMode(lines(0).Trim(), lines(1).Trim())
            End If
        End If

        If mode = 0 Then
            CM.DebOut($"[INF][LIC]No valid license in {fname}: trial", &H40000000UI)
            mode = 1
        Else
            licenseEmail = lines(0).Trim()
        End If
        LICENSE_MODE = mode
        Return mode
    End Function

End Class
