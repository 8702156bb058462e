' Helpers shared across forms: localized text lookup through one cached form, a UTC timestamp for
' database inserts, and a reader for a named value in a URL query. Two functions turn a
' recent-time filter combo index into a label and into a query start time. Both read the index as
' the enum's position, so the combo's item order must match RECENT_FILTER_TIME.
Imports Ralvaria.Forms
Imports Ralvaria.Models

Public Module modFormsGlobalCalls

    ''' <summary>
    ''' Values 0 to 6 in this order are the combo box indices.
    ''' </summary>
    Enum RECENT_FILTER_TIME
        FIVEMINS
        FIFTEENMINS
        ONEHOUR
        FOURHOURS
        TWELVEHOURS
        ONEDAY
        SEVENDAYS
    End Enum

    Public Function GetLocalizedResource(ByVal sInput As String) As String

        ' Static, so the form is built on the first call and reused on every later call.
        Static f As New frmRTLBase

        If f IsNot Nothing Then
            GetLocalizedResource = f.GetLocalizedResource(sInput)
        Else
            GetLocalizedResource = ""
        End If

    End Function

    Public Function UtcNowForDBInsert() As DateTime

        ' Keeps the UTC clock ticks but marks the kind Unspecified, so the value carries no UTC
        ' flag.
        Return New DateTime(DateTime.UtcNow.Ticks, DateTimeKind.Unspecified)

    End Function

    ''' <summary>
    ''' Because this function is used by multiple forms using different controls, this one function allows all of them to parse the query time filter consistently.
    ''' </summary>
    Public Function GetNameFromCboFilterIndex(ByVal iIndex As Integer) As String

        Dim sDesc As String = ""

        Select Case iIndex

            Case RECENT_FILTER_TIME.FIVEMINS
                sDesc = "5 Minutes"

            Case RECENT_FILTER_TIME.FIFTEENMINS
                sDesc = "15 Minutes"

            Case RECENT_FILTER_TIME.ONEHOUR
                sDesc = "1 Hour"

            Case RECENT_FILTER_TIME.FOURHOURS
                sDesc = "4 Hours"

            Case RECENT_FILTER_TIME.TWELVEHOURS
                sDesc = "12 Hours"

            Case RECENT_FILTER_TIME.ONEDAY
                sDesc = "1 Day"

            Case RECENT_FILTER_TIME.SEVENDAYS
                sDesc = "7 Days"

            ' An unknown index gets the generic label "Day", not a count.
            Case Else
                sDesc = "Day"

        End Select

        Return sDesc

    End Function

    ''' <summary>
    ''' This function is used in both XPG & XPAT to converts the drowndown value to an actual date value for start of the query window.
    ''' </summary>
    Public Function ConvertCboFilterIndexToDate(ByVal iIndex As Integer) As Date

        ' Measured back from local Now, not UTC: index 2 (ONEHOUR) at 10:30 gives 09:30.
        Select Case iIndex

            Case RECENT_FILTER_TIME.FIVEMINS
                ConvertCboFilterIndexToDate = DateAdd(DateInterval.Minute, -5, Now())

            Case RECENT_FILTER_TIME.FIFTEENMINS
                ConvertCboFilterIndexToDate = DateAdd(DateInterval.Minute, -15, Now())

            Case RECENT_FILTER_TIME.ONEHOUR
                ConvertCboFilterIndexToDate = DateAdd(DateInterval.Hour, -1, Now())

            Case RECENT_FILTER_TIME.FOURHOURS
                ConvertCboFilterIndexToDate = DateAdd(DateInterval.Hour, -4, Now())

            Case RECENT_FILTER_TIME.TWELVEHOURS
                ConvertCboFilterIndexToDate = DateAdd(DateInterval.Hour, -12, Now())

            Case RECENT_FILTER_TIME.ONEDAY
                ConvertCboFilterIndexToDate = DateAdd(DateInterval.Day, -1, Now())

            Case RECENT_FILTER_TIME.SEVENDAYS
                ConvertCboFilterIndexToDate = DateAdd(DateInterval.Day, -7, Now())

            ' An unknown index falls back to one day, the same as ONEDAY.
            Case Else
                ConvertCboFilterIndexToDate = DateAdd(DateInterval.Day, -1, Now())

        End Select

    End Function

    ''' <summary>
    ''' This function takes a URL and searches for a matching field denoted by the Section parameter.
    ''' </summary>
    Public Function ParseURL(ByVal sURL As String, ByVal sSection As String) As String

        Dim iFirstPos As Integer = 0
        Dim iLastPos As Integer = 0

        ParseURL = ""

        ' The field must follow "&", "?" or "/", tried in that order, so "id" does not match
        ' inside "xid=". The match ignores case.
        iFirstPos = InStr(sURL, "&" & sSection & "=", CompareMethod.Text)

        If iFirstPos <= 0 Then

            iFirstPos = InStr(sURL, "?" & sSection & "=", CompareMethod.Text)

            If iFirstPos <= 0 Then

                iFirstPos = InStr(sURL, "/" & sSection & "=", CompareMethod.Text)

            End If

        End If

        If iFirstPos > 0 Then

            ' InStr is 1-based, so skipping the delimiter, the name and "=" moves past
            ' Len(sSection)+2. For "a?id=7&b=2" and "id", the match is at 2, the value starts at
            ' 6, "&" is at 7, and the result is "7".
            iFirstPos = iFirstPos + (Len(sSection) + 2)

            iLastPos = InStr(iFirstPos, sURL, "&", CompareMethod.Text)

            If iLastPos <= 0 Then

                ' With no later "&", the value runs to the end of the URL. A missing field leaves
                ' the result "".
                iLastPos = Len(sURL) + 1

            End If

            ParseURL = Mid(sURL, iFirstPos, iLastPos - iFirstPos)

        End If

    End Function

End Module
