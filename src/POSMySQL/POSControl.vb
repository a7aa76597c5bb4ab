Imports System.Configuration
Imports MySql.Data.MySqlClient

Namespace POSMySQL.POSControl

    Public Class CDBUtil

        'Opens the connection string "POSConnection" of Web.config
        Public Function EstablishConnection() As MySqlConnection
            ' The connection is returned open, and the caller must close it, as the report page
            ' does in Page_Unload.
            Dim objCnn As New MySqlConnection(ConfigurationManager.ConnectionStrings("POSConnection").ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function

        'Runs a query with its values given as name, value pairs ("@id", 1, ...)
        Public Function List(ByVal sqlText As String, ByVal objCnn As MySqlConnection, ByVal ParamArray nameValues() As Object) As DataTable
            Dim dtTable As New DataTable
            ' Only the adapter is disposed after Fill, and the connection stays with the caller.
            Using adapter As New MySqlDataAdapter(CreateCommand(sqlText, objCnn, nameValues))
                adapter.Fill(dtTable)
            End Using
            Return dtTable
        End Function

        ''' <summary>
        ''' Returns the number of rows the statement affected.
        ''' </summary>
        Public Function sqlExecute(ByVal sqlText As String, ByVal objCnn As MySqlConnection, ByVal ParamArray nameValues() As Object) As Integer
            Return CreateCommand(sqlText, objCnn, nameValues).ExecuteNonQuery()
        End Function

        Private Function CreateCommand(ByVal sqlText As String, ByVal objCnn As MySqlConnection, ByVal nameValues() As Object) As MySqlCommand
            Dim cmd As New MySqlCommand(sqlText, objCnn)
            ' The loop steps by two and stops at Length-2, so a trailing name without a value is
            ' skipped and an empty array adds no parameters. For example, 3 items give one
            ' parameter.
            For i As Integer = 0 To nameValues.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(nameValues(i)), nameValues(i + 1))
            Next
            Return cmd
        End Function

    End Class

    Public Class FormatClass
        Public MaterialQtyFormat As String = ""
    End Class

    Public Class UtilityFunction

        'Reads the quantity format of this language from format_setting
        Public Sub FormatParam(ByVal formatObject As FormatClass, ByVal langID As Integer, ByVal objCnn As MySqlConnection)
            ' When the language has no row, the format keeps its old value. On a new FormatClass
            ' that is an empty string, which makes Decimal.ToString use its general format.
            Dim dtTable As DataTable = New CDBUtil().List("SELECT MaterialQtyFormat FROM format_setting WHERE LangID=@langID", objCnn, "@langID", langID)
            If dtTable.Rows.Count > 0 Then
                formatObject.MaterialQtyFormat = dtTable.Rows(0)("MaterialQtyFormat")
            End If
        End Sub

    End Class

End Namespace
