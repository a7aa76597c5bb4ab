Imports System.Collections.Specialized
Imports System.Net
Imports System.Text.RegularExpressions
Imports POSMySQL.POSControl

'The started site (127.0.0.1:$SITE_PORT), its database (the connection string of src/Web.config) and the rows that the tests read
Public Module Site

    Public ReadOnly BaseUrl As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("SITE_PORT"), "8080") & "/"
    Public ReadOnly PageUrl As String = BaseUrl & "PackingManagementSummary.aspx?LangID=2&StaffID=2&StaffRoleID=2&DocumentTypeID=903&RequestDocumentTypeID=17&InvenID=901"
    Private ReadOnly loaded As New Lazy(Of Boolean)(AddressOf LoadTestData)

    'Batch 9001 of shop 1 and 9002 of shop 2 are listed by the default search, 9001 of shop 2 (status 3) by the search of all;
    '9003 (status 0), 9004 (last year) and 9002 of shop 1 (another inventory) are not. 9104 is a prefinish material of 9101 and 9102.
    Private Function LoadTestData() As Boolean
        Dim objDB As New CDBUtil()
        Dim objCnn = objDB.EstablishConnection()
        objDB.sqlExecute("
            DELETE FROM document_batch WHERE DocumentTypeID=903; DELETE FROM document_batch_detail WHERE DocumentBatchID>=9000;
            DELETE FROM materials WHERE MaterialID>=9100; DELETE FROM material_dept WHERE MaterialDeptID>=910;
            DELETE FROM material_group WHERE MaterialGroupID>=900; DELETE FROM prefinish_standard WHERE PrefinishMaterialID>=9100;
            INSERT INTO material_group VALUES (901, 'Food'), (902, 'Drink');
            INSERT INTO material_dept VALUES (911, 901, 'Meat'), (912, 901, 'Veg'), (921, 902, 'Soft');
            INSERT INTO materials VALUES (9101, 911, 'T-M01', 'Chicken', 'kg'), (9102, 912, 'T-V01', 'Carrot', 'kg'),
                (9103, 921, 'T-D01', 'Cola', 'case'), (9104, 911, 'T-P01', 'Soup base <L>', 'pot'), (9105, 911, 'T-P02', 'Stew base', 'pot');
            INSERT INTO prefinish_standard VALUES (9104, 9101, 2.5), (9104, 9102, 1.25), (9105, 9101, 1);
            INSERT INTO document_batch VALUES (9001, 1, 903, 901, 2, 'B-9001', CURDATE(), 2, CURDATE(), 'first'),
                (9002, 2, 903, 901, 2, 'B-9002', CURDATE(), 1, NULL, 'second <urgent>'), (9003, 1, 903, 901, 2, 'B-9003', CURDATE(), 0, NULL, 'working'),
                (9001, 2, 903, 901, 2, 'B-9001/2', CURDATE(), 3, NULL, 'third'), (9004, 1, 903, 901, 2, 'B-9004', CURDATE() - INTERVAL 1 YEAR, 2, NULL, 'old'),
                (9002, 1, 903, 902, 2, 'B-9002', CURDATE(), 2, NULL, 'other');
            INSERT INTO document_batch_detail VALUES (9001, 1, 9101, 3), (9001, 1, 9103, 1000.5), (9001, 1, 9104, 2),
                (9002, 2, 9101, 4), (9002, 2, 9102, 2), (9002, 1, 9101, 100);", objCnn)
        objCnn.Close()
        Return True
    End Function

    Public Function Connection() As MySql.Data.MySqlClient.MySqlConnection
        Dim ready = loaded.Value
        Return New CDBUtil().EstablishConnection()
    End Function

    Public Function OpenPage(Optional ByVal query As String = "") As String
        Dim ready = loaded.Value
        Return New WebClient().DownloadString(PageUrl & query)
    End Function

    'Presses a server button of the page as a browser does: the page's own fields, the status chosen (Nothing keeps it) and the rows checked
    Public Function PostBack(ByVal page As String, ByVal button As String, ByVal status As String, ByVal ParamArray checkedRows() As String) As String
        Dim form As New NameValueCollection
        form("__VIEWSTATE") = Regex.Match(page, "id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value
        form("__EVENTVALIDATION") = Regex.Match(page, "id=""__EVENTVALIDATION"" value=""([^""]*)""").Groups(1).Value
        form("__EVENTTARGET") = button
        For Each list As String In {"RdoDocs_DdlDay", "RdoDocs_DdlMonth", "RdoDocs_DdlYear", "RdoDues_DdlDay", "RdoDues_DdlMonth", "RdoDues_DdlYear", "ddlDocumentStatus"}
            form(list) = SelectedValue(page, list)
        Next
        If status IsNot Nothing Then form("ddlDocumentStatus") = status
        For Each row As String In checkedRows
            form.Add("chk", row)
        Next
        Dim action As String = WebUtility.HtmlDecode(Regex.Match(page, "<form method=""post"" action=""([^""]*)""").Groups(1).Value)
        Return Text.Encoding.UTF8.GetString(New WebClient().UploadValues(BaseUrl & action, form))
    End Function

    'The page as if the user had chosen value in the drop-down list
    Public Function Choose(ByVal page As String, ByVal list As String, ByVal value As String) As String
        Dim options As String = Regex.Match(page, "name=""" & list & """.*?</select>", RegexOptions.Singleline).Value
        Return page.Replace(options, options.Replace("selected=""selected"" ", "").Replace("value=""" & value & """", "selected=""selected"" value=""" & value & """"))
    End Function

    Public Function SelectedValue(ByVal page As String, ByVal list As String) As String
        Return Regex.Match(page, "name=""" & list & """.*?<option selected=""selected"" value=""([^""]*)""", RegexOptions.Singleline).Groups(1).Value
    End Function

    Public Function Inner(ByVal page As String, ByVal id As String) As String
        Return Regex.Match(page, "<span id=""" & id & """>(.*?)</span>", RegexOptions.Singleline).Groups(1).Value
    End Function

    'The rows of an HTML table as their cells' text joined by "|"
    Public Function Rows(ByVal html As String) As List(Of String)
        Return (From row As Match In Regex.Matches(html, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline)
                Select String.Join("|", From cell As Match In Regex.Matches(row.Groups(1).Value, "<t[dh][^>]*>(.*?)</t[dh]>") Select Regex.Replace(cell.Groups(1).Value, "<[^>]*>", ""))).ToList()
    End Function

End Module
