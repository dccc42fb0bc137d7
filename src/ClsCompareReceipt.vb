Namespace POSReportClass
    Public Class ClsCompareReceipt
        ''' <summary>
        ''' Fills Data with two tables: table 0 holds every bill of the shop from DateStart to DateStop,
        ''' both days included, beside its receipt; table 1 only the rows of table 0 whose bill has no
        ''' receipt or a difference. Both are always filled: the page itself picks one by ViewType.
        ''' </summary>
        Public Sub ReceiptCompareBill2(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal ProductLevelID As String, _
                                       ByVal DateStart As Date, ByVal DateStop As Date, ByVal ViewType As String, ByVal Data As DataSet)
            Dim sql As String = "SELECT IFNULL(r.ReceiptNo, 'No Receipt.') AS ReceiptNo, r.ReceiptDate, r.CustomerName, r.TaxID, " & _
                "r.ReceiptAmount, r.ReceiptVat, b.BillNo, b.BillDate, b.Cashier, b.BillAmount, b.BillVat, " & _
                "IFNULL(r.ReceiptAmount, 0) - b.BillAmount AS DiffAmount, IFNULL(r.ReceiptVat, 0) - b.BillVat AS DiffVat, 0 AS Line " & _
                "FROM bill b LEFT JOIN receipt r ON r.BillID = b.BillID " & _
                "WHERE b.ProductLevelID = @ProductLevelID AND b.BillDate >= @DateStart AND b.BillDate < @DateEnd " & _
                "ORDER BY b.BillDate, b.BillNo"
            Dim adapter As New MySqlDataAdapter(sql, objCnn)
            adapter.SelectCommand.Parameters.AddWithValue("@ProductLevelID", ProductLevelID)
            adapter.SelectCommand.Parameters.AddWithValue("@DateStart", DateStart.Date)
            adapter.SelectCommand.Parameters.AddWithValue("@DateEnd", DateStop.Date.AddDays(1))
            Dim dtAll As New DataTable
            adapter.Fill(dtAll)
            Dim dtDiff As DataTable = dtAll.Clone()
            ' Line turns between 0 and 1 each time the bill date changes, so one day's rows share a shade.
            Dim line As Integer = 1
            Dim lastDate As Date = Date.MinValue
            For Each row As DataRow In dtAll.Rows
                Dim billDay As Date = CDate(row("BillDate")).Date
                If billDay <> lastDate Then line = 1 - line
                lastDate = billDay
                row("Line") = line
                If IsDBNull(row("ReceiptAmount")) OrElse row("DiffAmount") <> 0 OrElse row("DiffVat") <> 0 Then dtDiff.ImportRow(row)
            Next
            Data.Tables.Add(dtAll)
            Data.Tables.Add(dtDiff)
        End Sub
    End Class
End Namespace
