' Lets the user pick a shop level and one of three date modes (single day, whole month, or day
' range), then loads a receipt-versus-bill comparison into a grid. On the first request, Page_Load
' fills the shop, year, month and day lists and preselects today; each list must be filled before
' its SelectedValue is set. getRecordReceipt turns the checked radio mode into a start and stop
' date and passes them, with the shop and view choice, to ReceiptCompareBill2. It then binds the
' first returned table for view 1 and the second otherwise. RowCreated adds a grouped header row,
' RowDataBound shades and merges data rows, and the connection opened on load is closed on unload.
Imports System.Data
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class Reports_ReportCompareReceipt
    Inherits System.Web.UI.Page
    Dim objDB As New POSMySQL.POSControl.CDBUtil
    ''' <summary>
    ''' Opened in Page_Load on every request, used by ShowShop and getRecordReceipt, and closed in
    ''' Page_Unload.
    ''' </summary>
    Dim objCnn As New MySql.Data.MySqlClient.MySqlConnection
    Dim objInfo As New POSReportClass.ClsInfo
    Dim objCompareReceipt As New POSReportClass.ClsCompareReceipt
    ''' <summary>
    ''' Used only to format ReportDate, so month names come out in English whatever the thread
    ''' culture is.
    ''' </summary>
    Dim InvC As CultureInfo = CultureInfo.InvariantCulture
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        objCnn = objDB.EstablishConnection
        ' An unset session value compares as 0 under late binding, so a missing " LangID" falls
        ' back to 1, like any value of 0 or less.
        If Session(" LangID") <= 0 Then
            Session(" LangID") = 1
        End If
        ' Only on the first request: on postbacks the lists keep their items and selections
        ' through view state. Refilling them would add duplicates, and Items(i) would then point
        ' at the old items.
        If Not Page.IsPostBack Then
            ShowShop()
            ShowYear()
            ' The integer is converted to text and must match an item value; ShowYear puts the
            ' current year at index 1, so it is always present.
            Rdo1_DdlYear.SelectedValue = Now.Year
            Rdo2_DdlYear.SelectedValue = Now.Year
            Rdo3s_DdlYear.SelectedValue = Now.Year
            Rdo3e_DdlYear.SelectedValue = Now.Year
            ShowMonth()
            Rdo1_DdlMonth.SelectedValue = Now.Month
            Rdo2_DdlMonth.SelectedValue = Now.Month
            Rdo3s_DdlMonth.SelectedValue = Now.Month
            Rdo3e_DdlMonth.SelectedValue = Now.Month
            ShowDay()
            ' The day lists always hold 1 to 31, so today's day always exists; there is no Rdo2
            ' day list because month mode needs no day.
            Rdo1_DdlDay.SelectedValue = Now.Day
            Rdo3s_DdlDay.SelectedValue = Now.Day
            Rdo3e_DdlDay.SelectedValue = Now.Day
        End If

    End Sub
    ''' <summary>
    ''' Offers four years, from last year to two years ahead. For any LangID other than 1, as in
    ''' ShowMonth, the text is the year plus 543 while the value stays the plain year. Items(i)
    ''' assumes each list starts empty.
    ''' </summary>
    Public Sub ShowYear()
        Dim i As Integer
        For i = 0 To 3
            If Session(" LangID") <> 1 Then
                Rdo1_DdlYear.Items.Add(Now.Year + i - 1 + 543)
                Rdo1_DdlYear.Items(i).Value = Now.Year + i - 1

                Rdo2_DdlYear.Items.Add(Now.Year + i - 1 + 543)
                Rdo2_DdlYear.Items(i).Value = Now.Year + i - 1

                Rdo3s_DdlYear.Items.Add(Now.Year + i - 1 + 543)
                Rdo3s_DdlYear.Items(i).Value = Now.Year + i - 1

                Rdo3e_DdlYear.Items.Add(Now.Year + i - 1 + 543)
                Rdo3e_DdlYear.Items(i).Value = Now.Year + i - 1
            ElseIf Session(" LangID") = 1 Then
                Rdo1_DdlYear.Items.Add(Now.Year + i - 1)
                Rdo1_DdlYear.Items(i).Value = Now.Year + i - 1

                Rdo2_DdlYear.Items.Add(Now.Year + i - 1)
                Rdo2_DdlYear.Items(i).Value = Now.Year + i - 1

                Rdo3s_DdlYear.Items.Add(Now.Year + i - 1)
                Rdo3s_DdlYear.Items(i).Value = Now.Year + i - 1

                Rdo3e_DdlYear.Items.Add(Now.Year + i - 1)
                Rdo3e_DdlYear.Items(i).Value = Now.Year + i - 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Item values are 1 to 12 in every branch, so getRecordReceipt gets the same month numbers
    ''' whatever the language; only the text differs. LangID 2, and any value other than 1, shows
    ''' Months_Th.
    ''' </summary>
    Public Sub ShowMonth()
        Dim Months() As String = New String(11) {" January", " February", " March", " April", " May", " June", " July", _
                                           " August", " September", " October", " November", " December"}
        Dim Month() As Integer = {1, 2, 3, 4, 5, 6, 7, _
                                  8, 9, 10, 11, 12}
        Dim Months_Th() As String = New String(11) {" มกราคม", " กุมภาพันธ์", " มีนาคม", " เมษายน", " พฤษภาคม", " มิถุนายน", " กรกฏาคม", _
                                          " สิงหาคม", " กันยายน", " ตุลาคม", " พฤศจิกายน", " ธันวาคม"}
        Dim i As Integer
        If Session(" LangID") = 2 Then
            For i = 0 To 11
                Rdo1_DdlMonth.Items.Add(Months_Th(i))
                Rdo1_DdlMonth.Items(i).Value = Month(i)

                Rdo2_DdlMonth.Items.Add(Months_Th(i))
                Rdo2_DdlMonth.Items(i).Value = Month(i)

                Rdo3s_DdlMonth.Items.Add(Months_Th(i))
                Rdo3s_DdlMonth.Items(i).Value = Month(i)

                Rdo3e_DdlMonth.Items.Add(Months_Th(i))
                Rdo3e_DdlMonth.Items(i).Value = Month(i)
            Next
        ElseIf Session(" LangID") = 1 Then
            For i = 0 To 11
                Rdo1_DdlMonth.Items.Add(Months(i))
                Rdo1_DdlMonth.Items(i).Value = Month(i)

                Rdo2_DdlMonth.Items.Add(Months(i))
                Rdo2_DdlMonth.Items(i).Value = Month(i)

                Rdo3s_DdlMonth.Items.Add(Months(i))
                Rdo3s_DdlMonth.Items(i).Value = Month(i)

                Rdo3e_DdlMonth.Items.Add(Months(i))
                Rdo3e_DdlMonth.Items(i).Value = Month(i)
            Next
        Else
            For i = 0 To 11
                Rdo1_DdlMonth.Items.Add(Months_Th(i))
                Rdo1_DdlMonth.Items(i).Value = Month(i)

                Rdo2_DdlMonth.Items.Add(Months_Th(i))
                Rdo2_DdlMonth.Items(i).Value = Month(i)

                Rdo3s_DdlMonth.Items.Add(Months_Th(i))
                Rdo3s_DdlMonth.Items(i).Value = Month(i)

                Rdo3e_DdlMonth.Items.Add(Months_Th(i))
                Rdo3e_DdlMonth.Items(i).Value = Month(i)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Every day list gets 31 days whatever month is chosen; days past the end of the month are
    ''' rejected later in getRecordReceipt, not here.
    ''' </summary>
    Public Sub ShowDay()
        Dim i As Integer
        For i = 0 To 30
            Rdo1_DdlDay.Items.Add(i + 1)
            Rdo1_DdlDay.Items(i).Value = i + 1

            Rdo3s_DdlDay.Items.Add(i + 1)
            Rdo3s_DdlDay.Items(i).Value = i + 1

            Rdo3e_DdlDay.Items.Add(i + 1)
            Rdo3e_DdlDay.Items(i).Value = i + 1
        Next

    End Sub
    ''' <summary>
    ''' The selected ProductLevelID becomes the shop filter passed to ReceiptCompareBill2.
    ''' </summary>
    Public Sub ShowShop()
        Dim dtShop As DataTable = objInfo.ShopInfo(objDB, objCnn)
        DdlProductLevel.DataTextField = "ProductLevelName"
        DdlProductLevel.DataValueField = "ProductLevelID"
        DdlProductLevel.DataSource = dtShop
        DdlProductLevel.DataBind()
    End Sub
    Public Sub getRecordReceipt()
        Dim DateStart, DateStop As Date
        Dim DateStart_s, DateStart_e As Date
        Dim dCheck As Integer
        If Rdo1.Checked = True Then
            DateStart_e = New DateTime(Rdo1_DdlYear.SelectedValue, Rdo1_DdlMonth.SelectedValue, 1)
            ' Gets the last day of the chosen month: the 1st plus one month, minus one day. For
            ' February in a leap year, 1 March minus one day gives 29.
            dCheck = DateStart_e.AddMonths(1).AddDays(-1).Day
            ' The string SelectedValue is compared numerically through late binding. For a day
            ' such as 31 in a 30-day month, the method exits and the grid keeps its previous
            ' content with no message.
            If Rdo1_DdlDay.SelectedValue <= dCheck Then

                DateStart_s = New DateTime(Rdo1_DdlYear.SelectedValue, Rdo1_DdlMonth.SelectedValue, Rdo1_DdlDay.SelectedValue)
                DateStart_e = New DateTime(Rdo1_DdlYear.SelectedValue, Rdo1_DdlMonth.SelectedValue, Rdo1_DdlDay.SelectedValue)
                DateStart = DateStart_s
                DateStop = DateStart_e

            Else
                Exit Sub

            End If
        End If

        If Rdo2.Checked = True Then
            DateStart_s = New DateTime(Rdo2_DdlYear.SelectedValue, Rdo2_DdlMonth.SelectedValue, 1)
            DateStart = DateStart_s
            ' DateStart_s.Day is always 1 here, so this subtracts one day from the first of the
            ' next month: choosing April gives 1 April to 30 April.
            DateStop = DateStart_s.AddMonths(1).AddDays(-DateStart_s.Day)
        End If

        If Rdo3.Checked = True Then
            Dim day1, day2 As Integer
            DateStart_s = New DateTime(Rdo3s_DdlYear.SelectedValue, Rdo3s_DdlMonth.SelectedValue, 1)
            day1 = DateStart_s.AddMonths(1).AddDays(-1).Day
            DateStart_e = New DateTime(Rdo3e_DdlYear.SelectedValue, Rdo3e_DdlMonth.SelectedValue, 1)
            day2 = DateStart_e.AddMonths(1).AddDays(-1).Day
            ' Each end's day is checked against its own month's length; if either is too large,
            ' nothing is queried.
            If Rdo3s_DdlDay.SelectedValue <= day1 And Rdo3e_DdlDay.SelectedValue <= day2 Then
                DateStart_s = New DateTime(Rdo3s_DdlYear.SelectedValue, Rdo3s_DdlMonth.SelectedValue, Rdo3s_DdlDay.SelectedValue)
                DateStart_e = New DateTime(Rdo3e_DdlYear.SelectedValue, Rdo3e_DdlMonth.SelectedValue, Rdo3e_DdlDay.SelectedValue)
                DateStart = DateStart_s
                DateStop = DateStart_e

            Else
                Exit Sub
            End If

        End If

        Dim Data As New DataSet
        ' The code below reads Tables(0) for view 1 and Tables(1) for any other view, so for other
        ' views the call must leave at least two tables in Data.
        objCompareReceipt.ReceiptCompareBill2(objDB, objCnn, DdlProductLevel.SelectedValue, DateStart, DateStop, DdlViewReport.SelectedValue, Data)
        If DdlViewReport.SelectedValue = 1 Then
            If Data.Tables(0).Rows.Count > 0 Then
                GvReport.DataSource = Data.Tables(0)
                GvReport.DataBind()
                Print.Visible = True
            Else
                ' An empty result still shows the grid, with a single placeholder row, and still
                ' shows the print control.
                ShowNoResultFound(Data.Tables(0), GvReport)
                Print.Visible = True
            End If
            TextHearder.Visible = True
        Else
            If Data.Tables(1).Rows.Count > 0 Then
                GvReport.DataSource = Data.Tables(1)
                GvReport.DataBind()
                Print.Visible = True
            Else
                ShowNoResultFound(Data.Tables(1), GvReport)
                Print.Visible = True
            End If
            TextHearder.Visible = True
        End If
        ' In single-day mode DateStop equals DateStart, so both ends of the range show the same
        ' date.
        ReportDate.InnerHtml = " (" & DateStart.ToString(" d MMMM yyyy", InvC) & "  - " & DateStop.ToString(" d MMMM yyyy", InvC) & ")"
    End Sub
    ''' <summary>
    ''' The grid is bound by hand, so changing the page needs a full requery. PageIndex is set first
    ''' so the rebind shows the new page, using the dates currently chosen on the form.
    ''' </summary>
    Protected Sub GvReport_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles GvReport.PageIndexChanging
        Me.GvReport.PageIndex = e.NewPageIndex
        getRecordReceipt()
    End Sub
    ''' <summary>
    ''' Inserts an extra header row above the normal header, with group cells spanning 6, 5 and 2
    ''' columns (13 in all). These spans must match the grid's column layout. Controls(0) is the
    ''' grid's inner table, and AddAt(0) makes this row its first row.
    ''' </summary>
    Protected Sub GvReport_RowCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GvReport.RowCreated
        If e.Row.RowType = DataControlRowType.Header Then
            Dim gv As GridView = DirectCast(sender, GridView)
            Dim HeaderGridRow As GridViewRow = New GridViewRow(0, 0, DataControlRowType.Header, DataControlRowState.Insert)
            Dim HeaderGridRow_s As GridViewRow = gv.HeaderRow
            Dim HeaderCell As TableCell

            HeaderCell = New TableCell()
            HeaderCell.Text = "RECEIPT"
            HeaderCell.ColumnSpan = 6
            HeaderGridRow.Cells.Add(HeaderCell)

            HeaderCell = New TableCell()
            HeaderCell.Text = "BILL"
            HeaderCell.ColumnSpan = 5
            HeaderGridRow.Cells.Add(HeaderCell)

            HeaderCell = New TableCell()
            HeaderCell.Text = "DIFFERENCE"
            HeaderCell.ColumnSpan = 2
            HeaderGridRow.Cells.Add(HeaderCell)

            HeaderGridRow.HorizontalAlign = HorizontalAlign.Center
            gv.Controls(0).Controls.AddAt(0, HeaderGridRow)

        ElseIf e.Row.RowType = DataControlRowType.DataRow Then
        End If
    End Sub
    Protected Sub BtnShowReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnShowReport.Click
        getRecordReceipt()
    End Sub
    ''' <summary>
    ''' The Line field chooses the row background: 0 is white, 1 is light grey, and 2 keeps the
    ''' default. A ReceiptNo of "No Receipt." or empty makes the first cell red and widens it over
    ''' four columns, hiding cells 1 to 3 so the row keeps its width.
    ''' </summary>
    Protected Sub GvReport_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GvReport.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            If Not IsDBNull(DataBinder.Eval(e.Row.DataItem, "Line")) Then
                Select Case DataBinder.Eval(e.Row.DataItem, "Line")
                    Case 0
                        e.Row.BackColor = Drawing.Color.White
                    Case 1
                        e.Row.BackColor = Drawing.Color.FromName("#F1EDED")
                    Case 2
                End Select
            End If

            If Not IsDBNull(DataBinder.Eval(e.Row.DataItem, "ReceiptNo")) Then
                Dim value As Object = DataBinder.Eval(e.Row.DataItem, "ReceiptNo")

                ' value is an Object, so both comparisons are late-bound string comparisons;
                ' DBNull values were excluded just above.
                If value = "No Receipt." OrElse value = "" Then
                    e.Row.Cells(0).ForeColor = Drawing.Color.Red
                    e.Row.Cells(0).ColumnSpan = 4
                    e.Row.Cells(1).Visible = False
                    e.Row.Cells(2).Visible = False
                    e.Row.Cells(3).Visible = False
                End If
            End If
        End If
    End Sub
    Private Sub ShowNoResultFound(ByVal source As DataTable, ByVal gv As GridView)
        source.Rows.Add(source.NewRow())
        gv.DataSource = source
        gv.DataBind()
        Dim TotalColumns As Integer = gv.Columns.Count
        gv.Rows(0).Cells.Clear()
        gv.Rows(0).Cells.Add(New TableCell())
        gv.Rows(0).Cells(0).ColumnSpan = TotalColumns
        gv.Rows(0).Cells(0).HorizontalAlign = HorizontalAlign.Center
        gv.Rows(0).Cells(0).ForeColor = Drawing.Color.Red
        gv.Rows(0).Cells(0).Text = "NO RESULT FOUND!"
    End Sub
    ''' <summary>
    ''' Runs on every request, including those that never queried, to close the connection opened in
    ''' Page_Load.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub
End Class
