Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the running site (LAB_URL) as a browser does and reads its database (LAB_DB).
''' </summary>
Public Class Site
    Public Shared ReadOnly Url As String = If(Environment.GetEnvironmentVariable("LAB_URL"), "http://127.0.0.1:8080")
    Public Shared ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("LAB_DB"), "Host=127.0.0.1;Port=55432;Database=lab;Username=postgres")
    Private Shared _billNo As Integer = Environment.TickCount Mod 100000

    Public ReadOnly Client As HttpClient
    ''' <summary>The address and HTML of the page last answered.</summary>
    Public Address As String
    Public Html As String

    Public Sub New()
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(Url)}
    End Sub

    ''' <summary>A browser signed in as the user (U01 has every right, U02 none) in the lab.</summary>
    Public Shared Function SignIn(ByVal user As String, Optional ByVal lab As String = "L01") As Site
        Dim site As New Site()
        site.Send(HttpMethod.Post, "/Login.aspx", New Dictionary(Of String, String) From {
            {"HoCode", "H01"}, {"LbCode", lab}, {"OutletCode", "O01"}, {"UserCode", user}, {"UserName", user}})
        Return site
    End Function

    Public Function Send(ByVal method As HttpMethod, ByVal path As String, Optional ByVal form As Dictionary(Of String, String) = Nothing) As String
        Dim request As New HttpRequestMessage(method, path)
        If form IsNot Nothing Then request.Content = New FormUrlEncodedContent(form)
        Dim response As HttpResponseMessage = Client.SendAsync(request).Result
        Address = response.RequestMessage.RequestUri.PathAndQuery
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Public Shared Function PagePath(ByVal bill As String, Optional ByVal cnt As String = "1", Optional ByVal pdCode As String = "SER01") As String
        Return "/LabResult/ResultEntrySerology.aspx?BmcSlno=" & bill & "&bmcCnt=" & cnt & "&PdCode=" & pdCode
    End Function

    Public Function Open(ByVal bill As String, Optional ByVal cnt As String = "1", Optional ByVal pdCode As String = "SER01") As String
        Return Send(HttpMethod.Get, PagePath(bill, cnt, pdCode))
    End Function

    ''' <summary>
    ''' Posts the page's form back as a browser does (enabled fields only), with the changes given;
    ''' a name ending in .x posts as the click of that image button.
    ''' </summary>
    Public Function PostBack(ByVal changes As Dictionary(Of String, String)) As String
        Dim form As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim name As String = Attribute(tag.Value, "name"), type As String = Attribute(tag.Value, "type")
            If name Is Nothing OrElse tag.Value.Contains(" disabled=") OrElse type = "image" OrElse type = "submit" OrElse type = "button" Then Continue For
            If type = "checkbox" AndAlso Not tag.Value.Contains(" checked=") Then Continue For
            form(name) = If(type = "checkbox", "on", WebUtility.HtmlDecode(If(Attribute(tag.Value, "value"), "")))
        Next
        For Each area As Match In Regex.Matches(Html, "<textarea name=""([^""]+)""[^>]*>([^<]*)</textarea>")
            form(area.Groups(1).Value) = WebUtility.HtmlDecode(area.Groups(2).Value)
        Next
        For Each change In changes
            If change.Value Is Nothing Then form.Remove(change.Key) Else form(change.Key) = change.Value
            If change.Key.EndsWith(".x") Then form(change.Key.Replace(".x", ".y")) = "5"
        Next
        Return Send(HttpMethod.Post, Address, form)
    End Function

    ''' <summary>A full postback of a server button, such as btnPrint.</summary>
    Public Function Click(ByVal target As String) As String
        Return PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", target}})
    End Function

    ''' <summary>Picks the Blood specimen as the picker does, then presses Save (the hidden btnTempSave).</summary>
    Public Function Save(Optional ByVal changes As Dictionary(Of String, String) = Nothing) As String
        Dim form As New Dictionary(Of String, String) From {{"txtSpecimen", "Blood"}, {"hidSpecimenCode", "SP01"}, {"btnTempSave", ""}}
        For Each change In If(changes, New Dictionary(Of String, String))
            form(change.Key) = change.Value
        Next
        Return PostBack(form)
    End Function

    ''' <summary>The posted name of the antibiotics list's footer field, such as txtdoze or imgAdd.</summary>
    Public Function Footer(ByVal field As String) As String
        Return Regex.Matches(Html, "name=""(RptItemDetails\$ctl\d+\$" & field & ")""").Last().Groups(1).Value
    End Function

    ''' <summary>The list's shown rows, each as "code|dose|duration", with the posted name of the row.</summary>
    Public Function Antibiotics() As Dictionary(Of String, String)
        Dim rows As New Dictionary(Of String, String)
        For Each row As Match In Regex.Matches(Html, "name=""(RptItemDetails\$ctl\d+)\$hidantibioticscodes""")
            Dim prefix As String = row.Groups(1).Value
            rows(Value(prefix & "$hidantibioticscodes") & "|" & Value(prefix & "$hiddoze") & "|" & Value(prefix & "$hidduration")) = prefix
        Next
        Return rows
    End Function

    ''' <summary>Fills the footer as the antibiotic picker does, then clicks its Add button.</summary>
    Public Function AddAntibiotic(ByVal code As String, ByVal name As String, ByVal dose As String) As String
        Return PostBack(New Dictionary(Of String, String) From {{Footer("txtantbioticsname"), name}, {Footer("hidantbioticscode"), code},
                                                                {Footer("txtdoze"), dose}, {Footer("txtduration"), "5 days"}, {Footer("imgAdd") & ".x", "5"}})
    End Function

    Public Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim found As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(found.Success, found.Groups(1).Value, Nothing)
    End Function

    ''' <summary>The tag of the element whose id or name is (or ends with) the one given, or Nothing.</summary>
    Public Function Element(ByVal id As String) As String
        Dim found As Match = Regex.Match(Html, "<(input|div|textarea|label)[^>]*\s(id|name)=""[^""]*" & Regex.Escape(id) & """[^>]*>")
        Return If(found.Success, found.Value, Nothing)
    End Function

    Public Function Value(ByVal id As String) As String
        Return WebUtility.HtmlDecode(If(Attribute(Element(id), "value"), ""))
    End Function

    ''' <summary>The messages that the page asked ShowError to show.</summary>
    Public Function Messages() As String()
        Return Regex.Matches(Html, "ShowError\('\w+','([^']*)'\)").Select(Function(m) m.Groups(1).Value.Trim()).ToArray()
    End Function

    Public Shared Function Query(ByVal sql As String, ParamArray values() As Object) As List(Of Object())
        Dim rows As New List(Of Object())
        Using connection As New NpgsqlConnection(ConnectionString)
            connection.Open()
            Using command As New NpgsqlCommand(sql, connection)
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("p" & i, values(i))
                Next
                Using reader As NpgsqlDataReader = command.ExecuteReader()
                    While reader.Read()
                        Dim row(reader.FieldCount - 1) As Object
                        reader.GetValues(row)
                        rows.Add(row)
                    End While
                End Using
            End Using
        End Using
        Return rows
    End Function

    ''' <summary>
    ''' A new bill copied from the sample bill 1001, with its own patient and sample (taken
    ''' sampleAge minutes ago), in the lab given: its two tests are untouched by other tests.
    ''' </summary>
    Public Shared Function NewBill(Optional ByVal lab As String = "L01", Optional ByVal sampleAge As Integer = 30) As String
        Dim bill As String = "T" & Threading.Interlocked.Increment(_billNo)
        Query("INSERT INTO patient SELECT @p0, sac_alias, ptc_name, ptc_sex, ptn_yearage, ptn_monthage, ptn_dayage, ttc_pttype FROM patient WHERE pt_no = 'PT1001';" &
              "INSERT INTO sample VALUES (@p0, now() - make_interval(mins => @p2));" &
              "INSERT INTO bill SELECT @p0, 'B-' || @p0, ho_code, @p0, doc_code, bmc_ipop, bmd_date FROM bill WHERE bmc_slno = '1001';" &
              "INSERT INTO testresult (bmc_slno, bmc_cnt, pd_code, tsc_pdcodesub, lb_code, pdc_testreptype, smc_slno, tsc_worklistno)" &
              " SELECT @p0, bmc_cnt, pd_code, tsc_pdcodesub, @p1, pdc_testreptype, @p0, tsc_worklistno FROM testresult WHERE bmc_slno = '1001'", bill, lab, sampleAge)
        Return bill
    End Function
End Class
