Namespace Passwordstate

    Public Class Common

        ' Loads the signed-in user into the session; one that Users lacks is sent to the insufficient permissions page.
        Public Shared Sub QuerySessionStatus(page As String)
            Dim session As SessionState.HttpSessionState = HttpContext.Current.Session
            ' A UserID already in the session means the lookup has run before, so Users is queried
            ' once per session.
            If session("UserID") IsNot Nothing Then Exit Sub

            Dim dt As DataTable = Query("SELECT UserID, FirstName, Surname FROM Users WHERE UserID = @p0", HttpContext.Current.User.Identity.Name)
            If dt.Rows.Count = 0 Then
                session("FunctionCall") = "Page = " & page & ", Method = QuerySessionStatus"
                ' With False the response is not ended, so this method returns and the calling
                ' page's code still runs.
                HttpContext.Current.Response.Redirect("/error/insufficientpermissions.aspx", False)
            Else
                ' Audit and Email read these three session keys, so they depend on this lookup
                ' having filled them first.
                session("UserID") = dt.Rows(0)("UserID")
                session("FirstName") = dt.Rows(0)("FirstName")
                session("Surname") = dt.Rows(0)("Surname")
            End If
        End Sub

        Public Shared Function ReturnCSSStyling() As String
            Return "<link href=""/css/site.css"" rel=""stylesheet"" type=""text/css"" />"
        End Function

    End Class

End Namespace
