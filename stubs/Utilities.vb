' Stand-in for the outside utility library (Ralvaria.Utilities and its Logging): the null
' conversions, file and path helpers and the logger the forms call.
Namespace Ralvaria.Utilities

    Public Module modGeneral
        Public Function NullToInteger(o As Object, Optional iDefault As Integer = 0) As Integer
            If o Is Nothing OrElse IsDBNull(o) Then Return iDefault
            Dim i As Integer
            If Integer.TryParse(o.ToString(), i) Then Return i
            Return iDefault
        End Function

        Public Function NullToString(o As Object, Optional sDefault As String = "") As String
            If o Is Nothing OrElse IsDBNull(o) Then Return sDefault
            Return o.ToString()
        End Function

        Public Function NullToDate(o As Object, Optional dDefault As Date = Nothing) As Date
            If o Is Nothing OrElse IsDBNull(o) Then Return dDefault
            If TypeOf o Is Date Then Return CDate(o)
            Dim d As Date
            If Date.TryParse(o.ToString(), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
            Return dDefault
        End Function


        Public Function GetExceptionText(ex As Exception) As String
            If ex Is Nothing Then Return ""
            Dim s As String = ex.GetType().Name & ": " & ex.Message
            If ex.InnerException IsNot Nothing Then s &= " <- " & GetExceptionText(ex.InnerException)
            Return s & Environment.NewLine & ex.StackTrace
        End Function

        ''' <summary>The folder of the running program, ending with a path separator.</summary>
        Public Function GetApplicationExecutablePath() As String
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        End Function
    End Module

    Public Module modFileFunctions
        ''' <summary>The file's text, or "" with the reason in sError when it can't be read.</summary>
        Public Function GetFileContents(sFileName As String, ByRef sError As String) As String
            Try
                Return IO.File.ReadAllText(sFileName)
            Catch ex As Exception
                sError = ex.Message
                Return ""
            End Try
        End Function
    End Module

End Namespace

Namespace Ralvaria.Utilities.Logging

    Public Enum LOG_TYPE
        ERR
        [ERROR]
        ERROR_LOG
        Error_Message
        Critical
        WARNING
        INFO
    End Enum

    Public Enum LOG_SOURCE
        GUI
        CLIENT
        Server
        Service
        TLS
        XPRESSENTRY
        system
    End Enum

    ''' <summary>Writes log lines to the console, or to LogFile when one is set.</summary>
    Public Class DatabaseLogger
        Public Shared Property LogFile As String

        Public Shared Sub AddToDatabaseLog(sMessage As String, Optional logType As LOG_TYPE = LOG_TYPE.INFO, Optional logSource As LOG_SOURCE = LOG_SOURCE.GUI)
            Dim sLine As String = String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} {2}: {3}", Date.Now, logType, logSource, sMessage)
            If String.IsNullOrEmpty(LogFile) Then
                Console.WriteLine(sLine)
            Else
                SyncLock GetType(DatabaseLogger)
                    IO.File.AppendAllText(LogFile, sLine & Environment.NewLine)
                End SyncLock
            End If
        End Sub
    End Class

End Namespace
