' Drives the master page over HTTP as a browser would: GETs, and postbacks of the form's fields.
Public Class SiteTests
    Implements IClassFixture(Of Site)

    Private ReadOnly site As Site
    ''' <summary>
    ''' Redirects are not followed, so a test can see a 302 and its Location. Cookies are neither
    ''' kept nor sent, so page state between requests travels only in the posted hidden fields.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .UseCookies = False})

    Public Sub New(ByVal site As Site)
        Me.site = site
    End Sub

    ' Replaces the rows of SiteSettings; Nothing stands for NULL.
    Private Sub SetRows(ParamArray rows As String()())
        ' Writes straight into the SQLite file the site reads, first deleting every row so each
        ' test sees only its own rows; the device-type list goes into Modem_PhoneNum.
        Using con As New SqliteConnection("Data Source=" & site.Database)
            con.Open()
            Call New SqliteCommand("DELETE FROM SiteSettings", con).ExecuteNonQuery()
            For Each row As String() In rows
                Dim com As New SqliteCommand("INSERT INTO SiteSettings (Sitename, Modem_PhoneNum) VALUES (@name, @types)", con)
                com.Parameters.AddWithValue("@name", row(0))
                com.Parameters.AddWithValue("@types", If(row(1), CObj(DBNull.Value)))
                com.ExecuteNonQuery()
            Next
        End Using
    End Sub

    Private Function GetPage(Optional ByVal language As String = "en-US") As String
        Dim request As New HttpRequestMessage(HttpMethod.Get, "http://127.0.0.1:8080/")
        ' Passing Nothing sends no Accept-Language header at all.
        If language IsNot Nothing Then request.Headers.Add("Accept-Language", language)
        Return client.Send(request).Content.ReadAsStringAsync().Result
    End Function

    ' Posts the page's hidden fields back with the given fields, as __doPostBack or a submit button does.
    Private Function PostBack(ByVal html As String, ParamArray fields As String()) As HttpResponseMessage
        Dim form As New Dictionary(Of String, String)
        ' Matches only hidden inputs rendered with their attributes in exactly this order, and
        ' decodes each value so it posts back as the page sent it.
        For Each field As Match In Regex.Matches(html, "<input type=""hidden"" name=""([^""]*)"" id=""[^""]*"" value=""([^""]*)""")
            form(field.Groups(1).Value) = WebUtility.HtmlDecode(field.Groups(2).Value)
        Next
        ' The fields come as name/value pairs and overwrite hidden fields of the same name, for
        ' example __EVENTTARGET.
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Dim request As New HttpRequestMessage(HttpMethod.Post, "http://127.0.0.1:8080/Default.aspx") With {.Content = New FormUrlEncodedContent(form)}
        request.Headers.Add("Accept-Language", "en-US")
        Return client.Send(request)
    End Function

    Private Function SelectItem(ByVal html As String, ByVal path As String) As HttpResponseMessage
        ' Posts as the menu's own link does; path uses the menu's dotted index form, so "0.1" is
        ' the second child of the first item.
        Return PostBack(html, "__EVENTTARGET", "ctl00$Menu1", "__EVENTARGUMENT", path)
    End Function

    ' The menu's links as "path|page|caption".
    Private Shared Function Links(ByVal html As String) As String()
        ' A link such as "0.1|/Default_Freezer.aspx|WFM" comes from its href, its postback
        ' argument (quotes encoded as &#39;) and its text. The [^>]* allows an optional title
        ' attribute.
        Return Regex.Matches(html, "<a href=""([^""]*)"" onclick=""__doPostBack\(&#39;ctl00\$Menu1&#39;,&#39;([\d.]+)&#39;\);return false;""[^>]*>([^<]*)</a>") _
            .Select(Function(link) link.Groups(2).Value & "|" & link.Groups(1).Value & "|" & WebUtility.HtmlDecode(link.Groups(3).Value)).ToArray()
    End Function

    Private Shared Function WindowShown(ByVal html As String) As Boolean
        ' The shown window renders this tag with no style attribute; a hidden one carries
        ' style="display:none;", as the first test checks.
        Return html.Contains("<div id=""ctl00_Window1"">")
    End Function

    Private Function LogLines() As String()
        ' The file lives on between tests and runs, so tests compare line counts taken before and
        ' after a request.
        Dim log As String = Path.Combine(site.Root, "src", "App_Data", "WGRWebApp.log")
        Return If(File.Exists(log), File.ReadAllLines(log), New String() {})
    End Function

    <Fact>
    Public Sub Start_RendersTheMasterPage()
        SetRows()
        Dim html As String = GetPage()
        ' With no rows, every top item links to "#" and none has children.
        Assert.Equal({"0|#|Readings", "1|#|Status", "2|#|Graph", "3|#|Table", "4|#|Alarm History", "5|#|About"}, Links(html))
        Assert.Contains("<div id=""ctl00_Window1"" style=""display:none;"">", html)
    End Sub

    <Fact>
    Public Sub DeviceMenus_SeveralTypesGiveEachMenuItsChildrenAndTheLastRowNamesTheSite()
        ' The label takes the last row's name, and its list decides the children. For example, WBC
        ' becomes the caption WBCM, Status gets only a WBM child beside the battery item, and
        ' Alarm History has no WBCM child.
        SetRows({"Old Site", "WFM;"}, {"Plant 7", "WGR/WTR;WFM;WSTM;WBM;WBC;"})
        Dim html As String = GetPage()
        Assert.Contains("<span id=""ctl00_Label1"">Plant 7</span>", html)
        Assert.Equal({
            "0|/Default_WGR.aspx|Readings", "0.0|/Default_WGR.aspx|WGR/WTR", "0.1|/Default_Freezer.aspx|WFM",
            "0.2|/Default_ST.aspx|WSTM", "0.3|/Default_UPS.aspx|WBM", "0.4|/UPS_Current_Reading.aspx|WBCM",
            "1|/NodeStatus.aspx|Status", "1.0|/NodeStatus.aspx|Battery and Signal Strength", "1.1|/Graph_UPS_BatteryStatus.aspx|WBM",
            "2|/Graph.aspx|Graph", "2.0|/Graph.aspx|WGR/WTR", "2.1|/Graph_Freezer.aspx|WFM",
            "2.2|/Graph_ST.aspx|WSTM", "2.3|/Graph_UPS.aspx|WBM", "2.4|/Graph_UPSCurrent.aspx|WBCM",
            "3|/Table.aspx|Table", "3.0|/Table.aspx|WGR/WTR", "3.1|/Table_Freezer.aspx|WFM",
            "3.2|/Table_ST.aspx|WSTM", "3.3|/Table_UPS.aspx|WBM", "3.4|/Table_UPSCurrent.aspx|WBCM",
            "4|/AlarmHistory.aspx|Alarm History", "4.0|/AlarmHistory.aspx|WGR/WTR", "4.1|/AlarmHistory_Freezer.aspx|WFM",
            "4.2|/AlarmHistory_ST.aspx|WSTM", "4.3|/AlarmHistory_UPS.aspx|WBM",
            "5|#|About"}, Links(html))
        Assert.Contains("title=""Display Steam Trap Nodes on Table"">WSTM</a>", html)
    End Sub

    <Fact>
    Public Sub DeviceMenus_OneTypeLinksEachParentStraightToItsPageWhateverTheLanguageHeader()
        SetRows({"Plant 7", "WSTM;"})
        Dim before As Integer = LogLines().Length
        ' An en-US header, no header and a German-first header must all give the same links, and
        ' none of them may add a log line.
        For Each language As String In {"en-US", Nothing, "de-DE;q=0.9,en;q=0.8"}
            Assert.Equal({"0|/Default_ST.aspx|Readings", "1|/NodeStatus.aspx|Status", "2|/Graph_ST.aspx|Graph",
                          "3|/Table_ST.aspx|Table", "4|/AlarmHistory_ST.aspx|Alarm History", "5|#|About"}, Links(GetPage(language)))
        Next
        Assert.Equal(before, LogLines().Length)
    End Sub

    <Fact>
    Public Sub DeviceMenus_NullDeviceListIsLoggedAndBuildsNoMenu()
        ' A NULL list builds no children, leaves every link at "#", keeps the default site name
        ' and adds exactly one log line naming the page and the method.
        SetRows({"Plant 7", Nothing})
        Dim before As Integer = LogLines().Length
        Dim html As String = GetPage()
        Assert.All(Links(html), Sub(link) Assert.Contains("|#|", link))
        Assert.Contains("<span id=""ctl00_Label1"">WGR Web Application</span>", html)
        Assert.Contains(";WGRWebApp;Masterpage.master.vb;Page_Load() Error;", Assert.Single(LogLines().Skip(before)))
    End Sub

    <Fact>
    Public Sub About_ShowsTheRegistryVersionAndOkHidesTheWindow()
        SetRows({"Plant 7", "WGR/WTR;WFM;"})
        ' Item 5 (About) opens the window; with no Version value in the registry, the label holds
        ' only the application name.
        Dim html As String = SelectItem(GetPage(), "5").Content.ReadAsStringAsync().Result
        Assert.True(WindowShown(html))
        Assert.Contains("<span id=""ctl00_Version_Label"">WGR Web Application</span>", html)

        ' Writes a Version string value in the folder layout of Mono's file-based registry, which
        ' MONO_REGISTRY_PATH points at this test's folder.
        Dim key As String = Path.Combine(site.Registry, "LocalMachine", "software", "cypress")
        Directory.CreateDirectory(key)
        File.WriteAllText(Path.Combine(key, "values.xml"), "<values><value name=""Version"" type=""string"">1.2.3</value></values>")
        ' The version is read again on this later About selection, so the new value shows without
        ' a restart, with a leading space in the label.
        html = SelectItem(html, "5").Content.ReadAsStringAsync().Result
        Assert.True(WindowShown(html))
        Assert.Contains("<span id=""ctl00_Version_Label""> WGR Web Application Version - 1.2.3</span>", html)

        ' OK hides the window, and it stays hidden when another item is then selected.
        html = PostBack(html, "ctl00$Button_OK", "OK").Content.ReadAsStringAsync().Result
        Assert.False(WindowShown(html))
        Assert.False(WindowShown(SelectItem(html, "0").Content.ReadAsStringAsync().Result))
    End Sub

    <Fact>
    Public Sub MenuSelection_ParentWithChildrenStaysAndAChildGoesToItsPage()
        SetRows({"Plant 7", "WGR/WTR;WFM;"})
        ' A parent with children answers 200 rather than redirecting; on the returned page its own
        ' link is "#" while its children keep their pages.
        Dim response As HttpResponseMessage = SelectItem(GetPage(), "0")
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Dim html As String = response.Content.ReadAsStringAsync().Result
        Assert.Equal({"0|#|Readings", "0.0|/Default_WGR.aspx|WGR/WTR", "0.1|/Default_Freezer.aspx|WFM"}, Links(html).Take(3))

        response = SelectItem(html, "0.1")
        ' A child that has a page is redirected with 302 Found to that page's path.
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/Default_Freezer.aspx", response.Headers.Location.OriginalString)
    End Sub
End Class
