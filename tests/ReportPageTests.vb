''' <summary>
''' What a user does on ReportCompareReceipt.aspx, through the site that run.sh serves. Each test puts its own
''' shops 9001 and 9002 and their bills into the database and removes them after.
''' </summary>
Public Class ReportPageTests
    Implements IDisposable

    ''' <summary>
    ''' Every request goes to this page, and the site must already be serving it, because the tests
    ''' only make HTTP calls to it.
    ''' </summary>
    Const Url As String = "http://127.0.0.1:8080/ReportCompareReceipt.aspx"
    ''' <summary>
    ''' Read once per instance, so every bill date a test builds falls in the year the page selects
    ''' by default.
    ''' </summary>
    ReadOnly Year As Integer = Now.Year
    ''' <summary>
    ''' Opened in the constructor and closed in Dispose; xUnit creates a new instance for each test,
    ''' so each test has its own connection.
    ''' </summary>
    ReadOnly Cnn As MySqlConnection

    Public Sub New()
        ' Climbs four folders from the test output folder to the site's Web.config, so the tests
        ' and the site share one database.
        Dim config = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "Web.config"))
        ' The XML axis properties take the connectionString attribute of the first add element
        ' anywhere in the config.
        Cnn = New MySqlConnection(config...<add>.@connectionString)
        Cnn.Open()
        ' Both shops must exist before any bill refers to them, and the page's shop list is
        ' expected to show them.
        Exec("INSERT INTO productlevel VALUES (9001, 'Test shop one'), (9002, 'Test shop two')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Receipts go first because they are found only through their bills' ProductLevelID; once
        ' the bills are gone, the join could no longer reach them.
        Exec("DELETE r FROM receipt r JOIN bill b ON b.BillID = r.BillID WHERE b.ProductLevelID IN (9001, 9002)")
        Exec("DELETE FROM bill WHERE ProductLevelID IN (9001, 9002)")
        Exec("DELETE FROM productlevel WHERE ProductLevelID IN (9001, 9002)")
        Cnn.Close()
    End Sub

    Private Sub Exec(sql As String, ParamArray values() As Object)
        Dim cmd As New MySqlCommand(sql, Cnn)
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>A bill of shop 9001 for 100.00 with VAT 7.00, and a receipt for receiptAmount unless it is Nothing.</summary>
    Private Sub AddBill(billNo As String, billDate As Date, Optional receiptAmount As Object = 100)
        ' Every bill is 100 with VAT 7, so the receipt alone sets the difference: a receipt of 90
        ' gives DiffAmount -10 and DiffVat 0.
        Exec("INSERT INTO bill (ProductLevelID, BillNo, BillDate, Cashier, BillAmount, BillVat) VALUES (9001, @p0, @p1, 'Ann', 100, 7)", billNo, billDate)
        If receiptAmount IsNot Nothing Then
            ' LAST_INSERT_ID() links the receipt to the bill inserted just before on this same
            ' connection; the receipt number is "R" plus the bill number, such as "RG2".
            Exec("INSERT INTO receipt (BillID, ReceiptNo, ReceiptDate, CustomerName, TaxID, ReceiptAmount, ReceiptVat) " &
                 "VALUES (LAST_INSERT_ID(), @p0, @p1, 'Customer', '0105', @p2, 7)", "R" & billNo, billDate, receiptAmount)
        End If
    End Sub

    ''' <summary>Posts the form of page back as a browser does, with the hidden fields of page and the choices "name=value".</summary>
    Private Function Post(page As String, ParamArray choices() As String) As String
        Dim form As New Specialized.NameValueCollection From {{"DdlProductLevel", "9001"}}
        ' Copies the hidden ASP.NET fields, whose names start with two underscores, so the server
        ' accepts the post back; the pattern expects the name, id and value attributes in that
        ' order.
        For Each field As Match In Regex.Matches(page, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            form(field.Groups(1).Value) = field.Groups(2).Value
        Next
        ' Choices are applied last, so they can override the default shop and any hidden field,
        ' such as __EVENTTARGET.
        For Each choice In choices
            form(choice.Split("="c)(0)) = choice.Split("="c)(1)
        Next
        Using web As New Net.WebClient
            Return Text.Encoding.UTF8.GetString(web.UploadValues(Url, form))
        End Using
    End Function

    ''' <summary>
    ''' A plain first visit, which returns the page with its default selections and fresh hidden
    ''' fields.
    ''' </summary>
    Private Shared Function Open() As String
        Using web As New Net.WebClient
            Return web.DownloadString(Url)
        End Using
    End Function

    Private Function Show(ParamArray choices() As String) As String
        ' Posts over a freshly opened page, adding the button's name and value, which is how the
        ' server tells that the show button was clicked.
        Return Post(Open(), choices.Concat({"BtnShowReport=Show report"}).ToArray())
    End Function

    Private Shared Function Selected(page As String, list As String) As String
        ' The non-greedy match with Singleline stops at the first closing select after the list's
        ' id; if nothing is selected, the function returns "".
        Dim options = Regex.Match(page, "id=""" & list & """>.*?</select>", RegexOptions.Singleline).Value
        Return Regex.Match(options, "selected=""selected"" value=""(\w+)""").Groups(1).Value
    End Function

    <Fact>
    Public Sub OpenPage_ListsShopsMonthsAndSelectsToday()
        Dim page = Open()
        Assert.Contains("<option value=""9001"">Test shop one</option>", page)
        Assert.Contains("<option value=""9002"">Test shop two</option>", page)
        For Each list In {"Rdo1_DdlDay", "Rdo3s_DdlDay", "Rdo3e_DdlDay"}
            Assert.Equal(Now.Day.ToString(), Selected(page, list))
        Next
        For Each prefix In {"Rdo1", "Rdo2", "Rdo3s", "Rdo3e"}
            Assert.Equal(Now.Month.ToString(), Selected(page, prefix & "_DdlMonth"))
            Assert.Equal(Year.ToString(), Selected(page, prefix & "_DdlYear"))
        Next
        For number = 1 To 12
            ' Removing the selected attribute lets the current month match like the others; each
            ' option's text is the invariant English month name after one space.
            Assert.Contains("<option value=""" & number & """> " & CultureInfo.InvariantCulture.DateTimeFormat.GetMonthName(number) & "</option>", page.Replace("selected=""selected"" ", ""))
        Next
    End Sub

    <Fact>
    Public Sub OneDay_ListsItsBillsUnderTheHeaderWithPrint()
        AddBill("D1", New Date(Year, 3, 10, 9, 0, 0))
        AddBill("D2", New Date(Year, 3, 10, 23, 30, 0))
        AddBill("D3", New Date(Year, 3, 11, 0, 0, 0))
        ' D2 at 23:30 is inside the day, and D3 at the next midnight is outside it, because the
        ' end bound excludes the following day's midnight.
        Dim page = Show("Range=Rdo1", "Rdo1_DdlDay=10", "Rdo1_DdlMonth=3", "Rdo1_DdlYear=" & Year, "DdlViewReport=1")
        Assert.Contains("<td>D1</td>", page)
        Assert.Contains("<td>D2</td>", page)
        Assert.DoesNotContain("<td>D3</td>", page)
        Assert.Contains("<span id=""ReportDate""> ( 10 March " & Year & "  -  10 March " & Year & ")</span>", page)
        Assert.Contains("<div id=""Print"">", page)
        Assert.Contains("<td colspan=""6"">RECEIPT</td><td colspan=""5"">BILL</td><td colspan=""2"">DIFFERENCE</td>", page)
    End Sub

    <Fact>
    Public Sub OneMonth_ListsTheWholeMonthOnly()
        ' M1 and M4 sit just outside February and M2 and M3 at its two edges, so only M2 and M3
        ' may appear.
        AddBill("M1", New Date(Year, 1, 31, 23, 0, 0))
        AddBill("M2", New Date(Year, 2, 1, 0, 0, 0))
        AddBill("M3", New Date(Year, 2, 28, 23, 30, 0))
        AddBill("M4", New Date(Year, 3, 1, 0, 0, 0))
        Dim page = Show("Range=Rdo2", "Rdo2_DdlMonth=2", "Rdo2_DdlYear=" & Year, "DdlViewReport=1")
        Assert.DoesNotContain("<td>M1</td>", page)
        Assert.Contains("<td>M2</td>", page)
        Assert.Contains("<td>M3</td>", page)
        Assert.DoesNotContain("<td>M4</td>", page)
    End Sub

    <Fact>
    Public Sub Range_IncludesBothEndsAndShadesEachDay()
        AddBill("G1", New Date(Year, 4, 4, 23, 0, 0))
        AddBill("G2", New Date(Year, 4, 5, 8, 0, 0))
        AddBill("G3", New Date(Year, 6, 7, 22, 0, 0))
        AddBill("G4", New Date(Year, 6, 8, 0, 0, 0))
        Dim page = Show("Range=Rdo3", "Rdo3s_DdlDay=5", "Rdo3s_DdlMonth=4", "Rdo3s_DdlYear=" & Year,
                        "Rdo3e_DdlDay=7", "Rdo3e_DdlMonth=6", "Rdo3e_DdlYear=" & Year, "DdlViewReport=1")
        Assert.DoesNotContain("<td>G1</td>", page)
        Assert.Matches("<tr style=""background-color:White;"">\s*<td>RG2</td>", page)
        Assert.Matches("<tr style=""background-color:#F1EDED;"">\s*<td>RG3</td>", page)
        Assert.DoesNotContain("<td>G4</td>", page)
        Assert.Contains("( 5 April " & Year & "  -  7 June " & Year & ")", page)
    End Sub

    <Fact>
    Public Sub DifferencesOnly_ListsBillsWithoutReceiptOrWithADifference()
        AddBill("V1", New Date(Year, 5, 20, 9, 0, 0))
        ' V1 matches its bill, V2 is short by 10, and V3 has no receipt; view 2 lists only V2 and
        ' V3.
        AddBill("V2", New Date(Year, 5, 20, 10, 0, 0), 90)
        AddBill("V3", New Date(Year, 5, 20, 11, 0, 0), Nothing)
        Dim page = Show("Range=Rdo1", "Rdo1_DdlDay=20", "Rdo1_DdlMonth=5", "Rdo1_DdlYear=" & Year, "DdlViewReport=2")
        Assert.DoesNotContain("<td>V1</td>", page)
        ' Dates appear as dd/MM/yyyy and amounts with two decimals; a missing receipt counts as 0,
        ' giving -100.00 and -7.00.
        Assert.Contains("<td>V2</td><td>20/05/" & Year & "</td><td>Ann</td><td>100.00</td><td>7.00</td><td>-10.00</td><td>0.00</td>", page)
        Assert.Contains("<td>V3</td><td>20/05/" & Year & "</td><td>Ann</td><td>100.00</td><td>7.00</td><td>-100.00</td><td>-7.00</td>", page)
    End Sub

    <Fact>
    Public Sub Paging_SecondPageRerunsTheQueryAndShowsTheRest()
        ' All 25 bills share one time, so BillNo sets their order: P01 to P20 fill the first page
        ' and P21 to P25 the second.
        For i = 1 To 25
            AddBill("P" & i.ToString("00"), New Date(Year, 7, 14, 12, 0, 0))
        Next
        Dim choices = {"Range=Rdo1", "Rdo1_DdlDay=14", "Rdo1_DdlMonth=7", "Rdo1_DdlYear=" & Year, "DdlViewReport=1"}
        Dim page = Show(choices)
        Assert.Contains("<td>P20</td>", page)
        Assert.DoesNotContain("<td>P21</td>", page)
        ' Acts as the grid's pager link does; the choices are sent again because the page reruns
        ' the query for page 2.
        page = Post(page, choices.Concat({"__EVENTTARGET=GvReport", "__EVENTARGUMENT=Page$2"}).ToArray())
        Assert.DoesNotContain("<td>P20</td>", page)
        Assert.Contains("<td>P21</td>", page)
        Assert.Contains("<td>P25</td>", page)
    End Sub

    <Fact>
    Public Sub Branches_NoRowsDayPastMonthEndAndBillWithoutReceipt()
        ' An empty day gives one red row across all 13 columns instead of bills.
        Dim page = Show("Range=Rdo1", "Rdo1_DdlDay=2", "Rdo1_DdlMonth=8", "Rdo1_DdlYear=" & Year, "DdlViewReport=1")
        Assert.Contains("<td align=""center"" colspan=""13"" style=""color:Red;"">NO RESULT FOUND!</td>", page)

        ' April has no 31st, so no header is drawn, while the lists keep what the user chose.
        page = Show("Range=Rdo1", "Rdo1_DdlDay=31", "Rdo1_DdlMonth=4", "Rdo1_DdlYear=" & Year, "DdlViewReport=1")
        Assert.DoesNotContain("id=""TextHearder""", page)
        Assert.Equal("31", Selected(page, "Rdo1_DdlDay"))
        Assert.Equal("4", Selected(page, "Rdo1_DdlMonth"))

        AddBill("N1", New Date(Year, 9, 3, 9, 0, 0), Nothing)
        page = Show("Range=Rdo1", "Rdo1_DdlDay=3", "Rdo1_DdlMonth=9", "Rdo1_DdlYear=" & Year, "DdlViewReport=1")
        ' A bill without a receipt shows "No Receipt." across the first four receipt columns and
        ' blank amount and VAT cells.
        Assert.Contains("<td colspan=""4"" style=""color:Red;"">No Receipt.</td><td>&nbsp;</td><td>&nbsp;</td><td>N1</td>", page)
    End Sub
End Class

''' <summary>ShowYear of the page, with a session whose LangID is neither 1 nor 2, which no page of this site sets.</summary>
Public Class ShowYearTests
    Inherits Reports_ReportCompareReceipt

    <Fact>
    Public Sub ShowYear_FillsTheYearListsForAnyOtherLanguageAsShowMonthDoes()
        ' A bare HttpContext with an in-process session lets ShowYear read Session without a
        ' running web server.
        HttpContext.Current = New HttpContext(New HttpRequest("", "http://127.0.0.1/", ""), New HttpResponse(TextWriter.Null))
        Dim items As New SessionState.SessionStateItemCollection
        items(" LangID") = 3
        SessionState.SessionStateUtility.AddHttpSessionStateToContext(HttpContext.Current, New SessionState.HttpSessionStateContainer(
            "1", items, Nothing, 20, True, HttpCookieMode.UseCookies, SessionState.SessionStateMode.InProc, False))
        Dim lists = {New DropDownList, New DropDownList, New DropDownList, New DropDownList}
        ' New lists replace the page's four year lists so their items can be checked directly.
        Rdo1_DdlYear = lists(0) : Rdo2_DdlYear = lists(1) : Rdo3s_DdlYear = lists(2) : Rdo3e_DdlYear = lists(3)
        ShowYear()
        For Each list In lists
            ' Index 1 must hold the current year as its value and that year plus 543 as its text,
            ' in every list.
            Assert.Equal(Now.Year.ToString(), list.Items(1).Value)
            Assert.Equal((Now.Year + 543).ToString(), list.Items(1).Text)
        Next
    End Sub
End Class
