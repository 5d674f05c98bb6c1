Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The started site as a browser uses it (set SITE_URL to reach another one), and its database.</summary>
Public Class Site
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    Private Const ConnectionString As String = "Host=127.0.0.1;Database=labresult;Username=labresult;Password=labresult"

    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = True})
    ''' <summary>The form's fields as the page that came last would post them.</summary>
    Public ReadOnly Fields As New Dictionary(Of String, String)
    Public Url As String
    ''' <summary>The text of the last answer: a whole page, or the delta of an async postback.</summary>
    Public Text As String

    Public Shared Function Sql(ByVal query As String, ParamArray values() As Object) As Object
        Using connection As New NpgsqlConnection(ConnectionString)
            connection.Open()
            Using command As New NpgsqlCommand(query, connection)
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
                Next
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>A new bill of one histopathology test (bill item 1, test HP01, billed two days ago); its serial.</summary>
    Public Shared Function NewBill(Optional ByVal ltCode As String = Nothing, Optional ByVal ptType As String = "GE") As String
        Dim bmcSlno As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Sql("INSERT INTO bill VALUES (@p0, 'B-' || @p0, CURRENT_DATE - 2, 'H1', 'P1001', 'D1', 'I', @p1, 'Test Clinic')", bmcSlno, ptType)
        Sql("INSERT INTO testresult (bmc_slno, bmc_cnt, pd_code, tsc_pdcodesub, lb_code, pdc_testreptype, smc_slno, smc_date, lt_code)" &
            " VALUES (@p0, '1', 'HP01', 'HP01', 'LB1', 'H', 9001, CURRENT_DATE - 2, @p1)", bmcSlno, ltCode)
        Return bmcSlno
    End Function

    ''' <summary>A user of hospital H1 signed in through the sign-in page, then the page of item 1 of the bill opened.</summary>
    Public Shared Function Open(ByVal bmcSlno As String, Optional ByVal userCode As String = "ADMIN") As Site
        Dim site As New Site
        site.Get("/LabResult/ResultEntryHistopathology.aspx?BmcSlno=" & bmcSlno & "&bmcCnt=1&PdCode=HP01")
        site.Fields("HoCode") = "H1"
        site.Fields("LbCode") = "LB1"
        site.Fields("UserCode") = userCode
        site.Fields("UserName") = userCode
        site.Post(Nothing)
        Return site
    End Function

    Public Sub [Get](ByVal path As String)
        Answer(_client.GetAsync(BaseUrl & path).Result)
    End Sub

    ''' <summary>Posts the form back as the page's ScriptManager does, for the clicked control, or a plain form post with Nothing.</summary>
    Public Sub Post(ByVal clicked As String)
        Dim body As New Dictionary(Of String, String)(Fields)
        Dim request As New HttpRequestMessage(HttpMethod.Post, Url)
        If clicked IsNot Nothing Then
            body("ScriptManager1") = "updMessage|" & clicked
            body("__ASYNCPOST") = "true"
            If clicked = "btnTempSave" Then body(clicked) = "Submit" Else body("__EVENTTARGET") = clicked
            request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        End If
        request.Content = New FormUrlEncodedContent(body)
        Answer(_client.SendAsync(request).Result, clicked IsNot Nothing)
    End Sub

    Private Sub Answer(ByVal response As HttpResponseMessage, Optional ByVal delta As Boolean = False)
        Url = response.RequestMessage.RequestUri.ToString()
        Text = response.Content.ReadAsStringAsync().Result
        Dim html As String = Text
        If delta Then
            ' The delta of an async postback: length|type|id|content| over and over.
            html = ""
            Dim at As Integer = 0
            While at < Text.Length
                Dim parts() As String = Text.Substring(at).Split("|"c, 4)
                Dim content As String = parts(3).Substring(0, CInt(parts(0)))
                If parts(1) = "updatePanel" Then html = content
                If parts(1) = "hiddenField" Then Fields(parts(2)) = content
                at += parts(0).Length + parts(1).Length + parts(2).Length + 3 + content.Length + 1
            End While
        Else
            Fields.Clear()
        End If
        For Each key As String In Fields.Keys.Where(Function(k) Not k.StartsWith("__")).ToList()
            Fields.Remove(key)
        Next
        For Each input As Match In Regex.Matches(html, "<input\b[^>]*>")
            Dim name As String = Attribute(input.Value, "name")
            Dim type As String = Attribute(input.Value, "type")
            If name Is Nothing OrElse input.Value.Contains("disabled=") OrElse type = "button" OrElse type = "submit" Then Continue For
            If type = "checkbox" AndAlso Not input.Value.Contains("checked=") Then Continue For
            Fields(name) = If(Attribute(input.Value, "value"), If(type = "checkbox", "on", ""))
        Next
        For Each area As Match In Regex.Matches(html, "<textarea\b[^>]*\bname=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            Fields(area.Groups(1).Value) = WebUtility.HtmlDecode(area.Groups(2).Value)
        Next
    End Sub

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim found As Match = Regex.Match(tag, "\b" & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The text of the element of an id on the last answer, tags left out.</summary>
    Public Function Inner(ByVal id As String) As String
        Dim found As Match = Regex.Match(Text, "id=""" & id & """[^>]*>([^<]*)")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value).Trim(), Nothing)
    End Function

    ''' <summary>The opening tag of the element of an id on the last answer.</summary>
    Public Function Tag(ByVal id As String) As String
        Return Regex.Match(Text, "<[^<>]*\bid=""" & id & """[^>]*>").Value
    End Function
End Class
