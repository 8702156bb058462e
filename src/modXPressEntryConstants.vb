' Shared constants for the app: the names of the app functions, highlight colours, mode enums and
' a minimum device version. TryParseDeviceVersion strips any suffix from a raw version string and
' parses what is left. IsDeviceVersionSupported relies on it and compares the result with
' MIN_SUPPORTED_DEVICE_VERSION.
Imports Ralvaria.Utilities

Public Module modXPressEntryConstants

#Region "Constants"

    ' Supported App functions that can be run.
    Public Const APP_FUNCTIONS_ENTRY_EXIT As String = "Entry / Exit"
    Public Const APP_FUNCTIONS_MUSTER As String = "Muster"
    Public Const APP_FUNCTIONS_EVENTS As String = "Events"
    Public Const APP_FUNCTIONS_QUESTIONNAIRE As String = "Questionnaire"
    Public Const APP_FUNCTIONS_ALARMS As String = "Alarms"
    Public Const APP_FUNCTIONS_MESSAGES As String = "Messages"
    ''' <summary>
    ''' Exposed as text through MinSupportedDeviceVersionString and used as the lower bound in
    ''' IsDeviceVersionSupported.
    ''' </summary>
    Public ReadOnly MIN_SUPPORTED_DEVICE_VERSION As System.Version = New System.Version(3, 7, 28)

    ''' <summary>
    ''' Stored as ARGB integers with full alpha, because FromArgb with three arguments sets alpha to
    ''' 255.
    ''' </summary>
    Public OCCUPANT_HIGHLIGHT_1 As Integer = Color.FromArgb(255, 255, 153).ToArgb
    Public OCCUPANT_HIGHLIGHT_2 As Integer = Color.FromArgb(255, 215, 118).ToArgb
    Public OCCUPANT_HIGHLIGHT_3 As Integer = Color.FromArgb(255, 99, 99).ToArgb

    Public Function DEFAULT_WIEGAND() As String
        ' The file name is appended directly to the returned path, and any error text from
        ' GetFileContents is discarded.
        Dim sFileName As String = modGeneral.GetApplicationExecutablePath() & "WF.INI"
        Dim sError As String = ""
        Return modFileFunctions.GetFileContents(sFileName, sError)
    End Function

    ''' <summary>
    ''' Some names match StartupMode but the values differ, for example MODE_MUSTER is 3 here and 6
    ''' there. A numeric cast between the two enums therefore changes meaning.
    ''' </summary>
    Public Enum EntryMode As Integer

        MODE_NOTSET = -1
        MODE_EXIT = 0
        MODE_ENTRY = 1
        MODE_LOGIN = 2
        MODE_MUSTER = 3
        MODE_MUSTER_ONLY = 4
        MODE_SETTINGS = 5
        MODE_ENROLLMENT = 6
        MODE_CERTIFICATES = 7
        MODE_VERIFICATION = 8
        MODE_FREEDOM_ENTRY = 9
        MODE_FREEDOM_EXIT = 10
        MODE_AUTO_ENTRY_EXIT = 12
        MODE_DOOR_CHANGE = 13
        MODE_ZONE_CHANGE = 14

    End Enum

    Public Enum PolyTable As Integer

        DOOR = 1
        READER = 2
        ZONE = 3

    End Enum

    Public Enum StartupMode As Integer
        MODE_EXIT = 0
        MODE_ENTRY = 1
        MODE_AUTO_ENTRY_EXIT = 2
        MODE_SETTINGS = 3
        MODE_ENROLLMENT = 4
        MODE_MUSTER = 6
        MODE_VERIFICATION = 7
        MODE_EVENTS = 8
        MODE_FREEDOM_ENTRY = 9
        MODE_FREEDOM_EXIT = 10
        MODE_MULTI_USER = 12
        MODE_ENTRY_EXIT_ITEM = 13
        MODE_LIVE_VALIDATION = 14
    End Enum

    Public ReadOnly Property MinSupportedDeviceVersionString As String
        Get
            Return MIN_SUPPORTED_DEVICE_VERSION.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Example: " 3.7.28-beta+abc " is trimmed, cut at '+' to "3.7.28-beta", then cut at '-' to
    ''' "3.7.28". A null input is treated as empty and returns False.
    ''' </summary>
    Public Function TryParseDeviceVersion(ByVal rawVersion As String, ByRef parsed As System.Version) As Boolean
        parsed = Nothing

        Dim cleaned As String = If(rawVersion, String.Empty).Trim()
        If String.IsNullOrEmpty(cleaned) Then
            Return False
        End If

        ' The '+' cut comes first, so any dash inside build metadata is removed along with it.
        Dim plusIndex As Integer = cleaned.IndexOf("+"c)
        If plusIndex >= 0 Then
            cleaned = cleaned.Substring(0, plusIndex)
        End If

        Dim dashIndex As Integer = cleaned.IndexOf("-"c)
        If dashIndex >= 0 Then
            cleaned = cleaned.Substring(0, dashIndex)
        End If

        cleaned = cleaned.Trim()
        If String.IsNullOrEmpty(cleaned) Then
            Return False
        End If

        ' Version.TryParse needs two to four numeric parts, so "3" alone fails and parsed is
        ' Nothing.
        Return System.Version.TryParse(cleaned, parsed)
    End Function

    Public Function IsDeviceVersionSupported(ByVal rawVersion As String) As Boolean
        Dim parsed As System.Version = Nothing
        If Not TryParseDeviceVersion(rawVersion, parsed) Then
            Return False
        End If

        Return parsed IsNot Nothing AndAlso parsed >= MIN_SUPPORTED_DEVICE_VERSION
    End Function

#End Region

End Module
