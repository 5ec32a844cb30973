Namespace Passwordstate

    Public Class Password

        ' strArray: PasswordListID, PasswordID.
        Public Shared Function QueryPassword(strArray() As String) As DataTable
            Return Query("SELECT Title, UserName, Description, Password FROM Passwords WHERE PasswordListID = @p0 AND PasswordID = @p1", strArray(0), strArray(1))
        End Function

        ' strArray: PasswordID. The session user's ACL rows for that password.
        Public Shared Function QueryPasswordsACLForUser(strArray() As String) As DataTable
            Return Query("SELECT Permissions FROM PasswordsACL WHERE PasswordID = @p0 AND UserID = @p1", strArray(0), HttpContext.Current.Session("UserID"))
        End Function

        ' On a list with one-time access, the session user's access to the password ends with this view.
        Public Shared Function CheckIfOneTimeAccess(passwordID As String, title As String, passwordListID As String, passwordList As String) As Boolean
            If Query("SELECT 1 FROM PasswordLists WHERE PasswordListID = @p0 AND OneTimeAccess = 1", passwordListID).Rows.Count = 0 Then Return False

            Execute("DELETE FROM PasswordsACL WHERE PasswordID = @p0 AND UserID = @p1", passwordID, HttpContext.Current.Session("UserID"))
            Audit.AddAuditing("One-Time Access Removed", "The one-time access to the password '" & title & "' (" & passwordList & ") was used and removed.", passwordListID, passwordID)
            Return True
        End Function

    End Class

End Namespace
