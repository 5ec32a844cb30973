' Uses the started site as a browser would, signed in with a Basic header, on rows of its own in the site's database.
Public Class Browser
    ''' <summary>
    ''' Four levels above the test binaries is taken as the root that holds src and run.
    ''' </summary>
    Public Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", ".."))
    ''' <summary>
    ''' A random ID keys every row this browser seeds, so tests keep apart; the same number serves
    ''' as both list ID and password ID.
    ''' </summary>
    Public ReadOnly ID As Integer = Random.Shared.Next(1000, Integer.MaxValue)
    Public User As String = "u" & ID
    Public Url As String = $"http://127.0.0.1:8080/passwords/shared/provideaccessreason.aspx?PasswordListID={ID}&PasswordID={ID}&ViewPassword=true"
    Public Html As String
    Public Location As String
    ''' <summary>
    ''' Redirects are not followed, so Send can keep the Location header for the tests to check.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})

    Public Sub New(Optional oneTimeAccess As Integer = 0, Optional userName As String = "admin", Optional description As String = "Core switch")
        ' Seeds one user, one list, one password, a View ACL row and two subscriptions;
        ' oneTimeAccess, userName and description are written straight into the SQL text.
        Query("INSERT INTO Users VALUES ($u, 'Ann', 'Lee', $u || '@example.com');
               INSERT INTO PasswordLists VALUES ($id, 'Network', " & oneTimeAccess & ");
               INSERT INTO Passwords VALUES ($id, $id, 'sw01', '" & userName & "', '" & description & "', 'S3cret!x');
               INSERT INTO PasswordsACL VALUES ($id, $u, 'View');
               INSERT INTO EmailSubscriptions VALUES ($u, $id, 'Password Viewed'), ($u, $id, 'Password Copied To Clipboard');")
    End Sub

    ' Runs SQL on the site's database with $u and $id bound; returns the first column of each row.
    Public Function Query(sql As String) As List(Of String)
        Dim rows As New List(Of String)
        Using connection As New SqliteConnection("Data Source=" & Path.Combine(Root, "src", "App_Data", "accessreason.db"))
            connection.Open()
            Dim command As SqliteCommand = connection.CreateCommand()
            command.CommandText = sql
            command.Parameters.AddWithValue("$u", User)
            command.Parameters.AddWithValue("$id", ID)
            Using reader As SqliteDataReader = command.ExecuteReader()
                While reader.Read()
                    ' Only column 0 is read, so callers join the fields they need into one value.
                    rows.Add(reader.GetValue(0).ToString())
                End While
            End Using
        End Using
        Return rows
    End Function

    Public Function Audits() As List(Of String)
        ' Fields are joined with | and a null ID becomes empty, giving rows like "Password
        ' Viewed|notes|1234|1234", in insertion order.
        Return Query("SELECT ActivityType || '|' || Notes || '|' || ifnull(PasswordListID, '') || '|' || ifnull(PasswordID, '') FROM Auditing WHERE UserID = $u ORDER BY AuditID")
    End Function

    Public Function Mails() As List(Of String)
        ' Reads every file in run/mail/new and keeps those addressed to this user.
        Return Directory.GetFiles(Path.Combine(Root, "run", "mail", "new")).Select(Function(f) File.ReadAllText(f)).Where(Function(m) m.Contains("To: " & User & "@")).ToList()
    End Function

    Public Function Open() As String
        Return Send(New HttpRequestMessage(HttpMethod.Get, Url))
    End Function

    ' Posts the last page's form back, as __doPostBack or an image button does, with the given name/value pairs.
    Public Function PostBack(target As String, ParamArray fields() As String) As String
        Dim form As New Dictionary(Of String, String)
        ' Collects hidden, text and password inputs with decoded values, so ViewState and earlier
        ' fields go back; the lookahead accepts type in any attribute position.
        For Each input As Match In Regex.Matches(Html, "<input (?=[^>]*type=""(?:hidden|text|password)"")[^>]*?name=""([^""]+)""[^>]*>")
            Dim value As Match = Regex.Match(input.Value, "value=""([^""]*)""")
            form(input.Groups(1).Value) = Net.WebUtility.HtmlDecode(value.Groups(1).Value)
        Next
        form("__EVENTTARGET") = target
        ' Fields come as name/value pairs that override scraped values; an odd count throws on the
        ' missing value.
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return Send(New HttpRequestMessage(HttpMethod.Post, Url) With {.Content = New FormUrlEncodedContent(form)})
    End Function

    Private Function Send(request As HttpRequestMessage) As String
        ' Sends the user name with an empty password, and the site signs in as the part before the
        ' colon.
        request.Headers.Authorization = New Headers.AuthenticationHeaderValue("Basic", Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(User & ":")))
        Dim response As HttpResponseMessage = client.Send(request)
        Location = response.Headers.Location?.ToString()
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function
End Class
