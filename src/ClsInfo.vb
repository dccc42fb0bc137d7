Namespace POSReportClass
    Public Class ClsInfo
        ''' <summary>Every shop of table productlevel, in ID order.</summary>
        Public Function ShopInfo(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection) As DataTable
            ' Fill still loads the two columns from the query, so an empty productlevel table
            ' yields a table with no rows.
            Dim dtShop As New DataTable
            ' Ordering by ProductLevelID keeps the shop list in one stable order from call to
            ' call.
            Dim adapter As New MySqlDataAdapter("SELECT ProductLevelID, ProductLevelName FROM productlevel ORDER BY ProductLevelID", objCnn)
            adapter.Fill(dtShop)
            Return dtShop
        End Function
    End Class
End Namespace
