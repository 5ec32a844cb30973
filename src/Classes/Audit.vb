Namespace Passwordstate

    Public Class Audit

        Public Shared Sub AddAuditing(activity As String, notes As String, passwordListID As String, passwordID As String)
            ' The session's UserID is read at call time, so a live session is needed; the six
            ' values bind in order as @p0 to @p5.
            Execute("INSERT INTO Auditing (AuditDate, UserID, ActivityType, Notes, PasswordListID, PasswordID) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                    DateTime.Now, HttpContext.Current.Session("UserID"), activity, notes, passwordListID, passwordID)
        End Sub

    End Class

End Namespace
