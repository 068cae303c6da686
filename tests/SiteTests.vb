' Runs against the site that ./start serves, signing in as a user does, with cookies.

Public Class SiteTests
    ''' <summary>
    ''' Base address for every relative URL that Client requests; the trailing slash makes
    ''' "Default.aspx" resolve at the site root.
    ''' </summary>
    Const Site = "http://127.0.0.1:8080/"
    Shared ReadOnly Root As String = FindRoot()
    ''' <summary>
    ''' The cookie container carries the session cookie from sign-in to later requests; xUnit makes
    ''' a new instance, and so a new client and session, for each test.
    ''' </summary>
    ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri(Site)}
    ''' <summary>
    ''' HTML of the last page fetched; Post takes the hidden fields from it, and Label and Count
    ''' search it.
    ''' </summary>
    Dim Page As String

    Shared Function FindRoot() As String
        Dim dir = AppContext.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "start"))
            ' BaseDirectory ends with a slash, and GetDirectoryName of "a/b/" returns "a/b", so
            ' without trimming the loop would never climb.
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir
    End Function

    ' Posts the page's form with its hidden fields, the given fields and the clicked button.
    Function Post(url As String, button As String, ParamArray fields As String()) As HttpResponseMessage
        Dim form As New Dictionary(Of String, String)
        ' Copies the double-underscore hidden fields, such as the view state, decoded from their
        ' attribute form; the pattern relies on name, id and value appearing in that order.
        For Each m As Match In Regex.Matches(Page, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        ' Fields alternate name and value, so "TextBox1", "10001" posts TextBox1=10001; an odd
        ' count throws.
        For i = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        ' Web Forms raises a button's Click only when the button's name is among the posted
        ' fields; its value does not matter.
        form(button) = "x"
        Return Client.PostAsync(url, New FormUrlEncodedContent(form)).Result
    End Function

    Function SignIn(id As String, birthday As String) As HttpResponseMessage
        ' Fetches the sign-in form first so that Post has its hidden fields.
        Page = Client.GetStringAsync("Default.aspx").Result
        Dim response = Post("Default.aspx", "Button1", "TextBox1", id, "TextBox2", birthday)
        ' HttpClient follows the redirect, so this is Default2.aspx, or the sign-in form again
        ' when sign-in fails.
        Page = response.Content.ReadAsStringAsync().Result
        Return response
    End Function

    Function Label(id As String) As String
        ' An absent span yields an empty string, since a failed match's groups are empty.
        Return WebUtility.HtmlDecode(Regex.Match(Page, "<span id=""" & id & """>([^<]*)</span>").Groups(1).Value)
    End Function

    Function Count(pattern As String) As Integer
        Return Regex.Matches(Page, pattern).Count
    End Function

    Shared Function Sqlite(query As String) As String
        ' Reads the database file directly with the sqlite3 tool, which prints a one-column result
        ' as plain text.
        Dim run = Process.Start(New ProcessStartInfo("sqlite3", {Path.Combine(Root, "src", "semesterweb.accdb"), query}) With {.RedirectStandardOutput = True})
        Dim output = run.StandardOutput.ReadToEnd().Trim()
        run.WaitForExit()
        Return output
    End Function

    ' Clicks a print button on the report and reads the PDF's text back with pdftotext.
    Function PrintedText(button As String) As String
        Dim response = Post("Default2.aspx", button)
        ' Checked first so that a page sent instead of a PDF fails here rather than in pdftotext.
        Assert.Equal("application/pdf", response.Content.Headers.ContentType.MediaType)
        Dim pdf = Path.GetTempFileName()
        File.WriteAllBytes(pdf, response.Content.ReadAsByteArrayAsync().Result)
        ' The "-" output makes pdftotext write the text to standard output.
        Dim run = Process.Start(New ProcessStartInfo("pdftotext", {pdf, "-"}) With {.RedirectStandardOutput = True})
        Return run.StandardOutput.ReadToEnd()
    End Function

    <Fact>
    Sub SignInStoresTheFieldsAndOpensTheReport()
        Dim response = SignIn("10001", "15032555")
        Assert.EndsWith("/Default2.aspx", response.RequestMessage.RequestUri.AbsolutePath)
        Assert.StartsWith("หมายเลขประจำตัว 10001 ", Label("Label3"))
    End Sub

    <Fact>
    Sub ReportShowsEveryPartForAStudentWhoPassesEverySubject()
        SignIn("10001", "15032555")
        Assert.Equal("โรงเรียนบ้านทดลองวิทยา  อำเภอเมืองสมมุติ  จังหวัดตัวอย่าง  [1010]", Label("Label1"))
        Assert.Equal("ระเบียนผลการเรียนภาคเรียนที่ 2  ปีการศึกษา 2569", Label("Label2"))
        ' The stored name through the page's rearrangement, with Asc taking th-TH's code page.
        Assert.Matches("^หมายเลขประจำตัว 10001  ชื่อ-สกุล งกานอดทสบายวาจิรมม  ชั้นมัธยมศึกษาปีที่ 3/2 \[@\d+\]$", Label("Label3"))
        ' Labels 4 to 11 in order; the config test turns Label11's number form into stars.
        Assert.Equal({"4", "4", "3", "3", "7", "7", "3.25", "5/120"}, {"Label4", "Label5", "Label6", "Label7", "Label8", "Label9", "Label10", "Label11"}.Select(AddressOf Label))
        Assert.Contains("<td>น้ทาษยนฐพาภไืา</td>", Page)
        Assert.Equal(3, Count("<td>[ทคง]23\d01</td>"))
        Assert.Equal(0, Count("color:Red"))
        Assert.Contains("id=""Report1""", Page)
        Assert.DoesNotContain("id=""Report2""", Page)
        ' Each data point of each chart series is drawn as one circle, so this counts the plotted
        ' points.
        Assert.Equal(10, Count("<circle "))
        Assert.Contains(">นักเรียน</text>", Page)
    End Sub

    <Fact>
    Sub FailingGradesAreRedAndOfferReport2AndTheChartFollowsTheGradeLevel()
        SignIn("10002", "02112557")
        Assert.Equal(2, Count("<tr style=""color:Red;"">"))
        Assert.Contains("id=""Report2""", Page)
        Assert.Equal(2, Count("<circle "))
    End Sub

    <Fact>
    Sub ConfigLinesSwitchRankNumbersToStarsAndHideThePrintButtons()
        Dim config = Path.Combine(Root, "src", "Config.txt")
        Dim original = File.ReadAllText(config)
        Try
            ' The page is read before Finally restores the file, so the assertions below see the
            ' altered settings, and the file is restored even if SignIn throws.
            File.WriteAllText(config, "RANK=0" & vbLf & "PRINT=0" & vbLf)
            SignIn("10002", "02112557")
        Finally
            File.WriteAllText(config, original)
        End Try
        Assert.Equal("**/****", Label("Label11"))
        Assert.DoesNotContain("id=""Report1""", Page)
        Assert.DoesNotContain("id=""Report2""", Page)
    End Sub

    <Fact>
    Sub EachLoadRaisesBothViewCountersByOne()
        SignIn("10001", "15032555")
        Dim shown = CInt(Regex.Match(Label("Label3"), "\[@(\d+)\]").Groups(1).Value)
        Dim grade3 = CInt(Sqlite("SELECT RecStatus3 FROM Telroren_Sollavia"))
        Assert.Equal(shown, CInt(Sqlite("SELECT xTimes FROM student WHERE ID = '10001'")))
        ' A plain GET reloads the report; the session cookie still identifies the student.
        Page = Client.GetStringAsync("Default2.aspx").Result
        Assert.Contains($"[@{shown + 1}]", Label("Label3"))
        Assert.Equal(shown + 1, CInt(Sqlite("SELECT xTimes FROM student WHERE ID = '10001'")))
        Assert.Equal(grade3 + 1, CInt(Sqlite("SELECT RecStatus3 FROM Telroren_Sollavia")))
    End Sub

    <Fact>
    Sub Report1PrintsTheGradeRecordWithEverySubject()
        SignIn("10002", "02112557")
        Dim text = PrintedText("Report1")
        Assert.Contains("หมายเลขประจำตัว 10002 ชื่อ-สกุล นามสั้น", text)
        For Each line In {"ท21101", "ยไษภาาท", "ค21101", "ว21101", "ศ21101"}
            Assert.Contains(line, text)
        Next
    End Sub

    <Fact>
    Sub Report2PrintsOnlyTheFailedSubjects()
        SignIn("10002", "02112557")
        Dim text = PrintedText("Report2")
        Assert.Contains("รายวิชาที่ไม่ผ่าน นามสั้น ชั้นมัธยมศึกษาปีที่ 1/1", text)
        Assert.Contains("ค21101", text)
        Assert.Contains("ว21101", text)
        Assert.DoesNotContain("ท21101", text)
        Assert.DoesNotContain("ศ21101", text)
    End Sub

    <Fact>
    Sub WrongBirthdayLeadsBackToSignIn()
        SignIn("10001", "01012500")
        Assert.Contains("id=""TextBox1""", Page)
        Assert.DoesNotContain("ชื่อ-สกุล", Page)
    End Sub
End Class
