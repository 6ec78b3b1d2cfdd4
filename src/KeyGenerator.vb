Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text

Public Class KeyGenerator
    Structure T_LICENSE_FIX
        Dim pre As String
        Dim suf As String
    End Structure

    Private Const ENCRYPT_KEY_NOR As String = "YOUR_NORMAL_EDITION_SECRET_KEY__"
    Private Const ENCRYPT_KEY_PRO As String = "YOUR_PRO_EDITION_SECRET_KEY_____"
    Private Const ENCRYPT_KEY_UPG As String = "YOUR_UPGRADE_SECRET_KEY_________"

    ''' <summary>
    ''' Returns the HMAC-SHA256 of the UTF-8 e-mail, keyed with the UTF-8 secret, as 64 lowercase
    ''' hex characters (32 bytes). The e-mail is hashed as given, so any difference in case or
    ''' spacing gives a different code.
    ''' </summary>
    Public Shared Function GenerateLicenseKey(ByVal email As String, ByVal secretKey As String) As String
        Dim secretKeyByte As Byte() = System.Text.Encoding.UTF8.GetBytes(secretKey)
        Dim transmitterByte As Byte() = System.Text.Encoding.UTF8.GetBytes(email)
        Using hmacsha256 As New System.Security.Cryptography.HMACSHA256(secretKeyByte)
            Dim hashValue As Byte() = hmacsha256.ComputeHash(transmitterByte)

            Dim result As String
            With New System.Text.StringBuilder(hashValue.Length * 2)
                For Each b As Byte In hashValue
                    .Append(b.ToString("x2"))
                Next
                result = .ToString()
            End With

            Return result
        End Using
    End Function

    Public Shared Function GetSKey(ByVal mode As Integer) As String
        Dim rc As String

        ' Only modes 2, 3 and 255 select a secret. Every other mode returns "" and skips the
        ' fixup.
        Select Case (mode)
            Case 2
                rc = ENCRYPT_KEY_NOR
            Case 3
                rc = ENCRYPT_KEY_PRO
            Case 255
                rc = ENCRYPT_KEY_UPG
            Case Else
                rc = ""
        End Select

        ' Key Fixup
        If rc <> "" Then
            ' The first character of the entry executable's file name goes into the fixup, so
            ' renaming the executable can change the returned secret.
            Dim Name As String = Path.GetFileName(Assembly.GetEntryAssembly().Location)
            rc = ReplaceCharAt(rc, 7, Left(Name, 1))
        End If

        Return rc
    End Function
End Class
