' Stand-in for the Space-Track web site (login, the element-set query, logout), which cannot be
' reached here. Usage: spacetrack.exe PORT IDENTITY PASSWORD CATALOG.3le
' It listens on 127.0.0.1:PORT and answers every query from the catalog (a file of three-line
' element sets, "0 NAME" and lines 1 and 2) and the clock.
Module SpaceTrack
    Private identity, password As String
    Private catalog As String()
    Private ReadOnly sessions As New HashSet(Of String)

    Private Const LoginPage As String =
        "<html><body><form action=""/auth/login"" method=""post"">" &
        "<input type=""text"" name=""identity""><input type=""password"" name=""password"">" &
        "<input type=""submit"" name=""btnLogin"" value=""LOGIN""></form></body></html>"

    Sub Main(ByVal args As String())
        identity = args(1)
        password = args(2)
        catalog = File.ReadAllLines(args(3))
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        While True
            Dim context = listener.GetContext()
            Try
                Answer(context.Request, context.Response)
            Catch ex As Exception
                Console.WriteLine(ex)
            End Try
            context.Response.Close()
        End While
    End Sub

    Private Sub Answer(ByVal request As HttpListenerRequest, ByVal response As HttpListenerResponse)
        Dim path = request.Url.AbsolutePath
        Dim session = request.Cookies("session")
        Dim signedIn = session IsNot Nothing AndAlso sessions.Contains(session.Value)
        Console.WriteLine(request.HttpMethod & " " & request.RawUrl)
        If path = "/auth/login" AndAlso request.HttpMethod = "POST" Then
            Dim form = Web.HttpUtility.ParseQueryString(New StreamReader(request.InputStream).ReadToEnd())
            If form("identity") = identity AndAlso form("password") = password Then
                Dim id = Guid.NewGuid().ToString("N")
                sessions.Add(id)
                response.AppendCookie(New Cookie("session", id, "/"))
                Redirect(response, "/")
            Else
                Send(response, 200, "text/html", LoginPage)
            End If
        ElseIf path = "/auth/login" Then
            Send(response, 200, "text/html", LoginPage)
        ElseIf path = "/auth/logout" Then
            If signedIn Then sessions.Remove(session.Value)
            Redirect(response, "/auth/login")
        ElseIf path = "/" Then
            Send(response, 200, "text/html", "<html><body>Space-Track</body></html>")
        ElseIf path.StartsWith("/basicspacedata/query/") AndAlso signedIn Then
            Send(response, 200, "text/plain", Query(request.RawUrl.Substring("/basicspacedata/query/".Length)))
        Else
            Send(response, If(path.StartsWith("/basicspacedata/"), 401, 404), "text/html", "<html><body>error</body></html>")
        End If
    End Sub

    ''' <summary>
    ''' Answers class/gp/EPOCH/%3Enow-N/orderby/FIELD,FIELD/format/3le: the sets whose epoch lies
    ''' within the last N days, ordered by the fields (NORAD_CAT_ID, EPOCH), in three-line form.
    ''' </summary>
    Private Function Query(ByVal rawPath As String) As String
        ' Only the epoch and orderby predicates are applied, and an epoch not written as >now-N is
        ' ignored. The class and format segments are parsed but never used, so every answer is
        ' three-line text from the catalog, whereas the real Space-Track query API also serves
        ' other classes and formats such as JSON.
        Dim parts = rawPath.Split("/"c).Select(Function(p) Uri.UnescapeDataString(p)).ToArray()
        Dim predicates As New Dictionary(Of String, String)
        For i = 0 To parts.Length - 2 Step 2
            predicates(parts(i).ToLower()) = parts(i + 1)
        Next
        Dim sets = Enumerable.Range(0, catalog.Length \ 3).Select(Function(i) catalog.Skip(i * 3).Take(3).ToArray())
        Dim epochText As String = Nothing
        If predicates.TryGetValue("epoch", epochText) AndAlso epochText.StartsWith(">now-") Then
            Dim since = DateTime.UtcNow.AddDays(-Double.Parse(epochText.Substring(5), Globalization.CultureInfo.InvariantCulture))
            sets = sets.Where(Function(s) Epoch(s(1)) > since)
        End If
        Dim orderBy As String = Nothing
        If predicates.TryGetValue("orderby", orderBy) Then
            Dim ordered As IOrderedEnumerable(Of String()) = Nothing
            For Each field In orderBy.Split(","c)
                Dim key As Func(Of String(), IComparable) = Function(s) Integer.Parse(s(1).Substring(2, 5))
                If field.ToUpper() = "EPOCH" Then key = Function(s) Epoch(s(1))
                ordered = If(ordered Is Nothing, sets.OrderBy(key), ordered.ThenBy(key))
            Next
            sets = ordered
        End If
        Return String.Concat(sets.Select(Function(s) String.Join(vbCrLf, s) & vbCrLf))
    End Function

    ''' <summary>The epoch of line 1: two-digit year and day of the year with its fraction.</summary>
    Private Function Epoch(ByVal line1 As String) As DateTime
        Dim year = Integer.Parse(line1.Substring(18, 2))
        Dim day = Double.Parse(line1.Substring(20, 12), Globalization.CultureInfo.InvariantCulture)
        Return New DateTime(If(year < 57, 2000 + year, 1900 + year), 1, 1, 0, 0, 0, DateTimeKind.Utc).AddDays(day - 1)
    End Function

    Private Sub Redirect(ByVal response As HttpListenerResponse, ByVal location As String)
        response.StatusCode = 302
        response.RedirectLocation = location
    End Sub

    Private Sub Send(ByVal response As HttpListenerResponse, ByVal status As Integer, ByVal contentType As String, ByVal page As String)
        Dim body = Text.Encoding.UTF8.GetBytes(page)
        response.StatusCode = status
        response.ContentType = contentType
        response.OutputStream.Write(body, 0, body.Length)
    End Sub
End Module
