' Stands in for the Active Worlds SDK's value types: the Attributes and Result enums,
' InstanceAttributeException and the sector rule of Utility. Also compiled into stubs/Universe.
Namespace AW

    ' Names the SDK attributes that callers pass to SetInt/GetInt/SetString/GetString/GetBool and
    ' HasWorldRight. The numbers carry no meaning except the three world rights.
    Public Enum Attributes
        CellSequence = 100
        CellX
        CellZ
        ConsoleBlue
        ConsoleGreen
        ConsoleRed
        LoginName
        LoginOwner
        LoginPrivilegePassword
        ObjectAction
        ObjectBuildTimestamp
        ObjectDescription
        ObjectId
        ObjectModel
        ObjectOwner
        ObjectType
        ObjectX
        ObjectY
        ObjectZ
        QueryComplete
        WorldEminentDomainRight = 51
        WorldPublicSpeakerRight = 60
        WorldEjectRight = 68
    End Enum

    Public Enum Result
        Success = 0
        IERROR_NO_CITIZEN = 3
        InsufficientPrivilege = 32
        FailureTooFrequent = 401
        IERROR_UNV_DISCONNECTED = 439
        IERROR_UNV_NOT_INITIALIZED = 444
        IERROR_UNV_NO_INSTANCE = 445
        IERROR_CITIZEN_EXPIRED = 1001
        IERROR_LOGIN_BOT_LIMIT
        IERROR_LOGIN_INVALID_PASSWORD
        IERROR_LOGIN_OWNER_DISABLED
        IERROR_LOGIN_OWNER_NO_BOT_RIGHTS
        IERROR_LOGIN_WORLD
        IERROR_LOGIN_WORLD_DISCONNECTED_EJECTED
        IERROR_NO_SESSION
        IERROR_OBSOLETE_SDK
        IERROR_SYNTAX_NAME_BAD_BLANK
        IERROR_SYNTAX_NAME_BAD_CHAR
        IERROR_SYNTAX_NAME_BAD_LAST_CHAR
        IERROR_SYNTAX_NAME_TOO_LONG
        IERROR_SYNTAX_NAME_TOO_SHORT
    End Enum

    Public Class InstanceAttributeException
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Partial Public Class Utility
        ' Sectors are 8 x 8 cells; sector 0 holds cells -4 to 3.
        Public Shared Function SectorFromCell(cell As Integer) As Integer
            Return CInt(Math.Floor((cell + 4) / 8.0))
        End Function
    End Class

    ' The line format the stand-in SDK and the stand-in universe speak: a word, then name=value
    ' fields separated by one space, each value percent-encoded.
    Friend Module Wire
        Function Field(name As String, value As Object) As String
            Dim text As String = If(value Is Nothing, "", Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
            Return " " & name & "=" & Uri.EscapeDataString(text)
        End Function

        Function Parse(line As String) As Dictionary(Of String, String)
            Dim parts = line.Split(" "c)
            Dim d As New Dictionary(Of String, String) From {{"", parts(0)}}
            For i = 1 To parts.Length - 1
                Dim eq = parts(i).IndexOf("="c)
                If eq > 0 Then d(parts(i).Substring(0, eq)) = Uri.UnescapeDataString(parts(i).Substring(eq + 1))
            Next
            Return d
        End Function
    End Module

End Namespace
