Namespace Datamate.Mediware.CAS.Core

    Public Class GenFunction

        ''' <summary>
        ''' Parses strDate only when it matches strFormat exactly, using the invariant culture. When
        ''' it doesn't match, TryParseExact still writes dtDate and sets it to Date.MinValue, and
        ''' its Boolean result is not kept.
        ''' </summary>
        Public Sub ConvertToDate(ByVal strDate As String, ByRef dtDate As Date, ByVal strFormat As String)
            Date.TryParseExact(strDate, strFormat, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtDate)
        End Sub

        ' Appends a line to App_Data/ErrorLog.txt under the application's folder.
        Public Sub AddToLogFile(ByVal strMessage As String, ByVal objException As Exception, ByVal strPage As String, ByVal strMethod As String)
            ' Fields are separated by spaces: timestamp, page, method, message. When an exception
            ' is given, its full ToString text, stack trace included, follows them.
            Dim strLine As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & strPage & " " & strMethod & " " & strMessage
            If objException IsNot Nothing Then strLine &= " " & objException.ToString()
            IO.File.AppendAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data", "ErrorLog.txt"), strLine & Environment.NewLine)
        End Sub
    End Class
End Namespace
