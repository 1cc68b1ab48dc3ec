<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One browser session on the running site (STEP2_URL): signs in, opens a page and posts its form
''' back as the browser would, with full postbacks.</summary>
Public Class PageSession
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("STEP2_URL"), "http://127.0.0.1:8642")
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri(BaseUrl)}
    Private _path As String

    Public Property Html As String
    Public Property Status As HttpStatusCode
    Public Property Location As String

    Public Function SignIn(ByVal userName As String) As PageSession
        Send(HttpMethod.Post, "/Obsalia/Login.aspx", New Dictionary(Of String, String) From {{"UserName", userName}})
        Return Me
    End Function

    Public Function Open(ByVal path As String) As PageSession
        _path = path
        Return Send(HttpMethod.Get, path, Nothing)
    End Function

    ''' <summary>Posts the form as it stands, with the changes given as name, value pairs, on behalf of target.</summary>
    Public Function Post(ByVal target As String, ByVal ParamArray changes() As String) As PageSession
        Dim form = Fields()
        For i As Integer = 0 To changes.Length - 1 Step 2
            form(changes(i)) = changes(i + 1)
        Next
        form("__EVENTTARGET") = target
        Return Send(HttpMethod.Post, _path, form)
    End Function

    ''' <summary>What the browser would post: hidden and text inputs, checked radios, each list's selected option.</summary>
    Public Function Fields() As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim attributes = Regex.Matches(tag.Value, "(\w+)=""([^""]*)""").ToDictionary(Function(m) m.Groups(1).Value, Function(m) WebUtility.HtmlDecode(m.Groups(2).Value))
            Dim kind = attributes("type")
            If kind = "hidden" OrElse kind = "text" OrElse (kind = "radio" AndAlso attributes.ContainsKey("checked")) Then
                form(attributes("name")) = If(attributes.ContainsKey("value"), attributes("value"), "")
            End If
        Next
        For Each list As Match In Regex.Matches(Html, "<select name=""(\w+)"".*?</select>", RegexOptions.Singleline)
            Dim chosen = Regex.Match(list.Value, "<option selected=""selected"" value=""([^""]*)""")
            If Not chosen.Success Then chosen = Regex.Match(list.Value, "<option value=""([^""]*)""")
            If chosen.Success Then form(list.Groups(1).Value) = WebUtility.HtmlDecode(chosen.Groups(1).Value)
        Next
        Return form
    End Function

    Public Function Value(ByVal name As String) As String
        Dim form = Fields()
        Return If(form.ContainsKey(name), form(name), Nothing)
    End Function

    ''' <summary>The texts of a list's options, or of a radio list's choices.</summary>
    Public Function Options(ByVal name As String) As String()
        Dim list = Regex.Match(Html, "<select name=""" & name & """.*?</select>", RegexOptions.Singleline)
        If list.Success Then
            Return Regex.Matches(list.Value, "<option[^>]*>([^<]*)</option>").Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToArray()
        End If
        Return Regex.Matches(Html, "name=""" & name & """ value=""\d+""[^>]*/><label for=""[^""]*"">([^<]*)</label>").Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToArray()
    End Function

    Private Function Send(ByVal method As HttpMethod, ByVal path As String, ByVal form As Dictionary(Of String, String)) As PageSession
        Dim request As New HttpRequestMessage(method, path)
        If form IsNot Nothing Then request.Content = New FormUrlEncodedContent(form)
        Dim response = _client.Send(request)
        Status = response.StatusCode
        Location = response.Headers.Location?.OriginalString
        Html = response.Content.ReadAsStringAsync().Result
        Return Me
    End Function
End Class

''' <summary>Rows for a test of its own, and reads of what the site wrote, in the site's database (STEP2_DB).</summary>
Public Module TestData
    Private ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("STEP2_DB"), "Host=127.0.0.1;Database=rebates;Username=rebates;Password=rebates")

    Public Function Row(ByVal sql As String, ByVal ParamArray values() As Object) As Object()
        Using connection As New NpgsqlConnection(ConnectionString)
            connection.Open()
            Using command As New NpgsqlCommand(sql, connection)
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("p" & i, values(i))
                Next
                Using reader = command.ExecuteReader()
                    If Not reader.Read() Then Return Nothing
                    Dim result(reader.FieldCount - 1) As Object
                    reader.GetValues(result)
                    Return result
                End Using
            End Using
        End Using
    End Function

    ''' <summary>A new user in promotion 1 with an empty cart row, or with a profile cart that has no row.</summary>
    Public Function NewUser(Optional ByVal withCartRow As Boolean = True) As String
        Dim login = "test-" & Guid.NewGuid().ToString("N")
        Dim cartID = If(withCartRow, CInt(Row("INSERT INTO carts DEFAULT VALUES RETURNING cart_id")(0)), 99999)
        Row("INSERT INTO users VALUES (@p0, @p0, 1); INSERT INTO profiles VALUES (@p0, @p1, 1, 7)", login, cartID)
        Return login
    End Function

    ''' <summary>The Step 2 values saved on the user's cart, joined by "|", and the profile's submission ID.</summary>
    Public Function SavedCart(ByVal login As String) As String
        Return String.Join("|", Row("SELECT c.purchase_date::text, c.invoice_number, c.dealer_id, c.tire_model, c.tire_size_id, c.vehicle_year_id," &
                                    " c.vehicle_make_id, c.vehicle_model_id, c.soccer_league_id, c.soccer_rebate_code, c.brand_id, p.submission_id" &
                                    " FROM profiles p JOIN carts c ON c.cart_id = p.cart_id WHERE p.login_name = @p0", login))
    End Function
End Module
