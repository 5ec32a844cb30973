Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Passwordstate

Partial Class passwords_shared_provideaccessreason
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' On first load only, the session is checked and the list name, list ID and password ID from
    ''' the query string are stored in session. The click handlers then read these values on later
    ''' postbacks.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

        If Page.IsPostBack = False Then

            ' The session check runs with the current path before any of this page's session
            ' values are written.
            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            litHead.Text = Environment.NewLine & Common.ReturnCSSStyling()

            ' The list name is looked up from the PasswordListID query value and stored in
            ' session. The audit notes and notifications in the handlers below use it.
            Session("PasswordList") = PasswordList.ReturnPasswordListName(Request.QueryString("PasswordListID"))
            Session("PasswordListID") = Request.QueryString("PasswordListID")
            Session("PasswordID") = Request.QueryString("PasswordID")

            ' Only the exact lowercase value "true" causes the permission lookup. Any other value,
            ' or none, copies Permission straight from the query string into session.
            If Request.QueryString("ViewPassword") = "true" Then
                QueryIfUserHasPermissions()
            Else
                Session("Permission") = Request.QueryString("Permission")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the record for the query-string list ID and password ID into the hidden fields, the
    ''' password box and the copy control. ShowPasswordButton_Click calls it before building its
    ''' audit text from those hidden fields.
    ''' </summary>
    Private Sub PopulateFields()

        Dim dt As New DataTable
        Dim strArray(1) As String
        strArray(0) = Request.QueryString("PasswordListID")
        strArray(1) = Request.QueryString("PasswordID")
        ' The array holds the list ID first, then the password ID.
        dt = Passwordstate.Password.QueryPassword(strArray)

        If dt.Rows.Count = 0 Then
            ' For an empty result, the page path and this method's name are saved in session
            ' before the redirect to the not-found page.
            HttpContext.Current.Session("FunctionCall") = "Page = " & Page.Request.Url.AbsolutePath & ", Method = " & System.Reflection.MethodInfo.GetCurrentMethod.Name
            Response.Redirect("/error/recordnotfound.aspx")
        Else
            ' If several rows come back, each one overwrites the fields, so the last row's values
            ' remain.
            For Each dr As DataRow In dt.Rows
                Hidden_Title.Text = dr("Title").ToString()
                Hidden_UserName.Text = dr("UserName").ToString()
                Hidden_Description.Text = dr("Description").ToString()

                Password.Text = dr("Password").ToString
                ' The password is also written into the value attribute because a box in password
                ' mode does not render its Text. Without this, the value would be lost when the
                ' mode toggles.
                Password.Attributes.Add("value", dr("Password").ToString)

                CopyClipboard.Attributes("PasswordValue") = dr("Password").ToString()

            Next
        End If

        dt.Dispose()

    End Sub

    ''' <summary>
    ''' Toggles the password box between masked and plain text. Only the switch to plain text is
    ''' audited and sent to subscribers, with notes in the same format as ShowPasswordButton_Click.
    ''' </summary>
    Protected Sub VisibilityButton_Click(sender As Object, e As ImageClickEventArgs) Handles VisibilityButton.Click

        Dim str_AuditLogNotes As String = ""
        Dim str_SearchText As String = ""
        Dim Title As String = Hidden_Title.Text
        Dim Description As String = Hidden_Description.Text
        Dim UserName As String = Hidden_UserName.Text


        ' SingleLine means the password is currently visible, so this branch masks it again and
        ' writes no audit entry.
        If Password.TextMode = TextBoxMode.SingleLine Then
            Password.TextMode = TextBoxMode.Password
            VisibilityButton.ImageUrl = "~/images/zoomin.png"
            Password.Attributes.Add("value", Password.Text)
        Else
            Password.TextMode = TextBoxMode.SingleLine
            VisibilityButton.ImageUrl = "~/images/zoomout.png"
            Password.Attributes.Add("value", Password.Text)

            ' For Auditing purposes.
            str_AuditLogNotes = HttpContext.Current.Session("FirstName") & " " & HttpContext.Current.Session("Surname") & " (" & HttpContext.Current.Session("UserID") & ") viewed the password for '" & Title & "' (" & Session("PasswordList") & "). "
            ' For example, Title "Db", UserName "sa" and an empty Description build "(Title = Db,
            ' UserName = sa", and ")." is appended afterwards.
            str_SearchText = "(Title = " & Title

            If UserName <> "" Then
                str_SearchText = str_SearchText & ", UserName = " & UserName
            End If
            If Description <> "" Then
                str_SearchText = str_SearchText & ", Description = " & Description
            End If

            str_AuditLogNotes = str_AuditLogNotes & str_SearchText & ")."
            str_AuditLogNotes = str_AuditLogNotes & " Reason: " & Reason.Text

            ' A full stop is added only when the reason does not already end in one. "Maintenance"
            ' becomes "Reason: Maintenance.", while "Maintenance." is unchanged.
            If Right(Reason.Text, 1) <> "." Then str_AuditLogNotes = str_AuditLogNotes & "."

            ' This handler takes the list and password IDs from session, while the other handlers
            ' read them from the query string.
            Email.NotifySubscribers("Password Viewed", Session("PasswordListID"), Session("PasswordList"), Session("PasswordID"), Title, str_AuditLogNotes)
            Passwordstate.Audit.AddAuditing("Password Viewed", str_AuditLogNotes, Session("PasswordListID"), Session("PasswordID"))

        End If

    End Sub

    ''' <summary>
    ''' Fetches the current user's access rows for the password ID. No rows redirects to the
    ''' insufficient-permissions page; otherwise Session("Permission") takes the Permissions column
    ''' of the last row.
    ''' </summary>
    Private Sub QueryIfUserHasPermissions()

        Dim dt As New DataTable
        Dim strArray(0) As String
        strArray(0) = Request.QueryString("PasswordID")
        dt = Passwordstate.Password.QueryPasswordsACLForUser(strArray)

        If dt.Rows.Count = 0 Then
            Response.Redirect("/error/insufficientpermissions.aspx")
        Else
            For Each dr As DataRow In dt.Rows
                Session("Permission") = dr("Permissions")
            Next
        End If

        dt.Dispose()

    End Sub

    ''' <summary>
    ''' Records a copy to the clipboard only when a reason was entered. The action text and the
    ''' detailed note go in separate audit arguments, and subscribers are notified with empty notes.
    ''' </summary>
    Protected Sub AddAuditLink_Click(sender As Object, e As EventArgs) Handles AddAuditLink.Click

        If Reason.Text = "" Then
            Exit Sub
        End If

        Dim str_AuditLogNotes As String = ""
        Dim str_AuditLogNotesData As String = ""
        Dim str_SearchText As String
        Dim Title As String = Hidden_Title.Text
        Dim Description As String = Hidden_Description.Text
        Dim UserName As String = Hidden_UserName.Text


        ' For Auditing purposes.
        str_AuditLogNotes = "Password Copied to Clipboard"
        str_AuditLogNotesData = HttpContext.Current.Session("FirstName") & " " & HttpContext.Current.Session("Surname") & " (" & HttpContext.Current.Session("UserID") & ") copied the password for '" & Hidden_Title.Text & "' (" & Session("PasswordList") & ") to the clipboard. "
        str_SearchText = "(Title = " & Title

        If UserName <> "" Then
            str_SearchText = str_SearchText & ", UserName = " & UserName
        End If
        If Description <> "" Then
            str_SearchText = str_SearchText & ", Description = " & Description
        End If

        str_AuditLogNotesData = str_AuditLogNotesData & str_SearchText & ")."
        str_AuditLogNotesData = str_AuditLogNotesData & " Reason: " & Reason.Text

        If Right(Reason.Text, 1) <> "." Then str_AuditLogNotesData = str_AuditLogNotesData & "."

        Email.NotifySubscribers("Password Copied To Clipboard", Request.QueryString("PasswordListID"), Session("PasswordList"), Request.QueryString("PasswordID"), Hidden_Title.Text, "")
        Audit.AddAuditing(str_AuditLogNotes, str_AuditLogNotesData, Request.QueryString("PasswordListID"), Request.QueryString("PasswordID"))

        ' After the postback, this runs the top window's initiateClipboardClear function.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "ClearClipboard", "top.initiateClipboardClear();", True)

    End Sub

    ''' <summary>
    ''' Reveals the password. PopulateFields must run first, because the audit text reads the hidden
    ''' fields it fills.
    ''' </summary>
    Protected Sub ShowPasswordButton_Click(sender As Object, e As EventArgs) Handles ShowPasswordButton.Click

        PopulateFields()

        Dim str_AuditLogNotes As String = ""
        Dim str_AuditLogSearchText As String
        Dim str_AuditLogNotesEmail As String = ""

        Dim strTitle As String = Hidden_Title.Text
        Dim strDescription As String = Hidden_Description.Text
        Dim strUserName As String = Hidden_UserName.Text

        str_AuditLogNotes = HttpContext.Current.Session("FirstName") & " " & HttpContext.Current.Session("Surname") & " (" & HttpContext.Current.Session("UserID") & ") viewed the password for '" & Hidden_Title.Text & "' (" & Session("PasswordList") & "). "
        str_AuditLogSearchText = "(Title = " & strTitle

        If strUserName <> "" Then
            str_AuditLogSearchText = str_AuditLogSearchText & ", UserName = " & strUserName
        End If
        If strDescription <> "" Then
            str_AuditLogSearchText = str_AuditLogSearchText & ", Description = " & strDescription
        End If

        str_AuditLogNotes = str_AuditLogNotes & str_AuditLogSearchText & ")."
        str_AuditLogNotes = str_AuditLogNotes & " Reason: " & Reason.Text

        If Right(Reason.Text, 1) <> "." Then str_AuditLogNotes = str_AuditLogNotes & "."

        ' The email note carries only the reason, while the audit entry gets the full sentence
        ' with the search text.
        str_AuditLogNotesEmail = " Reason: " & Reason.Text

        If Right(Reason.Text, 1) <> "." Then str_AuditLogNotesEmail = str_AuditLogNotesEmail & "."

        Email.NotifySubscribers("Password Viewed", Request.QueryString("PasswordListID"), Session("PasswordList"), Request.QueryString("PasswordID"), Hidden_Title.Text, str_AuditLogNotesEmail)
        Audit.AddAuditing("Password Viewed", str_AuditLogNotes, Request.QueryString("PasswordListID"), Request.QueryString("PasswordID"))

        ' After one reveal, the button is disabled and its client-click script removed so it
        ' cannot be used again, and Cancel becomes Close.
        CancelButton.Text = "Close"
        ShowPasswordButton.Enabled = False
        ShowPasswordButton.OnClientClick = Nothing
        ShowPasswordButton.CssClass = "stLink2_Disabled"

        ' The one-time-access check runs last, after the audit entry and notification, using the
        ' password ID, title, list ID and list name.
        Passwordstate.Password.CheckIfOneTimeAccess(Request.QueryString("PasswordID"), Hidden_Title.Text, Request.QueryString("PasswordListID"), Session("PasswordList"))

    End Sub

End Class
