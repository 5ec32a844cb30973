' Needs the site that ./start.sh starts.
Public Class AccessReasonTests

    ''' <summary>
    ''' Builds the expected audit note: searchText is the bracketed field summary, and reason is
    ''' given already ending in a full stop.
    ''' </summary>
    Private Shared Function Notes(b As Browser, searchText As String, reason As String) As String
        Return $"Ann Lee ({b.User}) viewed the password for 'sw01' (Network). ({searchText}). Reason: {reason}"
    End Function

    <Fact>
    Public Sub ShowReturnsThePasswordAuditsAndMails()
        Dim b As New Browser()
        b.Open()
        Dim html As String = b.PostBack("ShowPasswordButton", "Reason", "Checking")

        Assert.Matches("<input type=""password"" name=""Password"" id=""Password"" value=""S3cret!x""", html)
        Assert.Matches("<span id=""CopyClipboard""[^>]* PasswordValue=""S3cret!x""", html)
        Assert.Matches("<a id=""ShowPasswordButton"" class=""[^""]*stLink2_Disabled"">", html)
        Assert.Matches("<a id=""CancelButton""[^>]*>Close</a>", html)
        ' Each audit reads ActivityType|Notes|PasswordListID|PasswordID, and the typed reason
        ' "Checking" is expected back as "Checking." with a full stop added.
        Assert.Equal({$"Password Viewed|{Notes(b, "Title = sw01, UserName = admin, Description = Core switch", "Checking.")}|{b.ID}|{b.ID}"}, b.Audits())
        Assert.Single(b.Mails())
        ' The mailed notes begin with a space, so two spaces follow the "Notes:" label.
        Assert.Contains("Notes:  Reason: Checking.", b.Mails()(0))
    End Sub

    <Fact>
    Public Sub NotesKeepOneFullStopAndLeaveOutEmptyFields()
        ' The user name and description are seeded as empty strings, so the summary should list
        ' only the title.
        Dim b As New Browser(userName:="", description:="")
        b.Open()
        b.PostBack("ShowPasswordButton", "Reason", "Audit.")

        ' A reason that already ends in a full stop gets no second one, and the empty fields drop
        ' out of the summary.
        Assert.Equal(Notes(b, "Title = sw01", "Audit."), b.Audits().Single().Split("|"c)(1))
    End Sub

    <Fact>
    Public Sub RefusesWithoutAclOrUserAndFindsNoUnknownPassword()
        Dim b As New Browser()
        ' Without its ACL row, the user is expected to land on the permissions error page.
        b.Query("DELETE FROM PasswordsACL WHERE UserID = $u")
        b.Open()
        Assert.Equal("/error/insufficientpermissions.aspx", b.Location)

        ' A name absent from Users is refused by the session lookup before any ACL check.
        Dim stranger As New Browser() With {.User = "nobody"}
        stranger.Open()
        Assert.Equal("/error/insufficientpermissions.aspx", stranger.Location)

        Dim unknown As New Browser()
        ' PasswordID=0 matches no row, so the post-back is expected to redirect to the
        ' record-not-found page.
        unknown.Url = $"http://127.0.0.1:8080/passwords/shared/provideaccessreason.aspx?PasswordListID={unknown.ID}&PasswordID=0&Permission=View"
        unknown.Open()
        unknown.PostBack("ShowPasswordButton", "Reason", "Checking")
        Assert.Equal("/error/recordnotfound.aspx", unknown.Location)
    End Sub

    <Fact>
    Public Sub OneTimeAccessEndsWithTheView()
        Dim b As New Browser(oneTimeAccess:=1)
        b.Open()
        b.PostBack("ShowPasswordButton", "Reason", "Checking")

        ' One view on a one-time list removes the ACL row, and reopening is then refused.
        Assert.Empty(b.Query("SELECT * FROM PasswordsACL WHERE UserID = $u"))
        b.Open()
        Assert.Equal("/error/insufficientpermissions.aspx", b.Location)
    End Sub

    <Fact>
    Public Sub CopyAuditsMailsAndClearsTheClipboard()
        Dim b As New Browser()
        b.Open()
        b.PostBack("ShowPasswordButton", "Reason", "Checking")

        Assert.Contains("top.initiateClipboardClear();", b.PostBack("AddAuditLink", "Reason", "Rotating it"))
        Assert.Equal($"Password Copied to Clipboard|Ann Lee ({b.User}) copied the password for 'sw01' (Network) to the clipboard. (Title = sw01, UserName = admin, Description = Core switch). Reason: Rotating it.|{b.ID}|{b.ID}", b.Audits()(1))
        Assert.Contains("Subject: Password Copied To Clipboard: sw01", b.Mails().Single(Function(m) m.Contains("Clipboard")))

        ' An empty reason adds no audit, mail or clipboard clear, so both counts stay at two.
        Assert.DoesNotContain("top.initiateClipboardClear();", b.PostBack("AddAuditLink", "Reason", ""))
        Assert.Equal(2, b.Audits().Count)
        Assert.Equal(2, b.Mails().Count)
    End Sub

    <Fact>
    Public Sub VisibilityToggleRevealsWithAuditAndMasksAgain()
        Dim b As New Browser()
        b.Open()
        b.PostBack("ShowPasswordButton", "Reason", "Checking")

        ' An empty target plus VisibilityButton.x and .y imitates an image-button click; the first
        ' click shows the password as text and audits a view.
        Dim html As String = b.PostBack("", "Reason", "Looking", "VisibilityButton.x", "4", "VisibilityButton.y", "4")
        Assert.Matches("<input type=""text"" value=""S3cret!x"" name=""Password""", html)
        Assert.Contains("images/zoomout.png", html)
        Assert.Equal($"Password Viewed|{Notes(b, "Title = sw01, UserName = admin, Description = Core switch", "Looking.")}|{b.ID}|{b.ID}", b.Audits()(1))
        Assert.Equal(2, b.Mails().Count)

        ' A second click masks the password again without another audit.
        html = b.PostBack("", "Reason", "Looking", "VisibilityButton.x", "4", "VisibilityButton.y", "4")
        Assert.Matches("<input type=""password"" name=""Password""", html)
        Assert.Contains("images/zoomin.png", html)
        Assert.Equal(2, b.Audits().Count)
    End Sub

End Class
