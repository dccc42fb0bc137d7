Namespace POSMySQL.POSControl
    Public Class CDBUtil
        ''' <summary>Opens a connection to the POS database named by the "pos" connection string of Web.config.</summary>
        Public Function EstablishConnection() As MySqlConnection
            Dim objCnn As New MySqlConnection(ConfigurationManager.ConnectionStrings("pos").ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function
    End Class
End Namespace
