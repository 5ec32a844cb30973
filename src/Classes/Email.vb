Namespace Passwordstate

    Public Class Email

        ' Mails each user subscribed to the event on the list, through web.config's mailSettings.
        Public Shared Sub NotifySubscribers(eventName As String, passwordListID As String, passwordList As String, passwordID As String, title As String, notes As String)
            Dim session As SessionState.HttpSessionState = HttpContext.Current.Session
            ' Only users subscribed to this exact event name on this list are returned; with none,
            ' nothing is sent.
            Dim dt As DataTable = Query("SELECT Users.EmailAddress FROM EmailSubscriptions JOIN Users ON Users.UserID = EmailSubscriptions.UserID WHERE EmailSubscriptions.PasswordListID = @p0 AND EmailSubscriptions.EventName = @p1", passwordListID, eventName)

            ' SmtpClient built without arguments takes its host and delivery settings from
            ' configuration, and this one client sends every message.
            Using client As New SmtpClient()
                For Each dr As DataRow In dt.Rows
                    Using message As New MailMessage()
                        message.To.Add(dr("EmailAddress").ToString())
                        message.Subject = eventName & ": " & title
                        ' The acting user comes from session keys that QuerySessionStatus sets; a
                        ' missing key joins in as an empty string.
                        message.Body = "Password List: " & passwordList & vbCrLf & "Title: " & title & vbCrLf &
                            "User: " & session("FirstName") & " " & session("Surname") & " (" & session("UserID") & ")" & vbCrLf & "Notes: " & notes
                        ' A failed send throws out of the loop, so subscribers later in the rows
                        ' are not mailed.
                        client.Send(message)
                    End Using
                Next
            End Using
        End Sub

    End Class

End Namespace
