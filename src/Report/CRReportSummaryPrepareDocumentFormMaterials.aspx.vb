'Stands in for the report renderer that this page's name points to: it answers the summary of the chosen
'batches (exAction=1) or the prefinish summary of one batch (exAction=3) as a plain page that opens the
'browser's print dialog, and the summary of the chosen batches as a CSV file (exAction=2).
Imports System.Globalization
Imports MySql.Data.MySqlClient
Imports pRoMiSeLanguage.pRoMiSeLanguage
Imports System.Text

Partial Class Report_CRReportSummaryPrepareDocumentFormMaterials
    Inherits System.Web.UI.Page

    Dim objDB As New POSMySQL.POSControl.CDBUtil()
    Dim objCnn As New MySqlConnection
    Dim formatObject As New POSMySQL.POSControl.FormatClass
    Dim objInv As POSInventoryPOROModule.POSInventoryPOROModule
    ''' <summary>
    ''' With en-US, amounts keep the same separators whatever the server culture is. The tests
    ''' expect 1000.5 to print as 1,000.50.
    ''' </summary>
    Dim InvC As New CultureInfo("en-US")
    ''' <summary>
    ''' Stays 2 unless the query string gives a number.
    ''' </summary>
    Dim langID As Integer = 2

    'Column headings, section 3 of the language file: 5 Code, 6 Name, 7 Unit, 8 Amount, 9 Group, 10 Dept
    Dim ListLangData As New List(Of pRoMiSeLanguage.Language_Data)

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The connection opened here is closed in Page_Unload, after the chosen action has run.
        objCnn = objDB.EstablishConnection

        If IsNumeric(Request.QueryString("LangID")) Then
            langID = CInt(Request.QueryString("LangID"))
        End If
        ' Val turns a missing or non-numeric StaffID or InvenID into 0.
        objInv = New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, Val(Request.QueryString("StaffID")), Val(Request.QueryString("InvenID")), langID)
        Dim xUtilsFunc As New POSMySQL.POSControl.UtilityFunction()
        xUtilsFunc.FormatParam(formatObject, langID, objCnn)
        ' The texts are read by position, so ListLangData(n) is item n only when the section's
        ' items run from 0 without gaps. The headings use positions 5 to 10.
        ListLangData = ListLangInfo(10006, 3, -1, langID, Request.PhysicalApplicationPath & "\Resources\Language02.xml")

        ' Any other or missing exAction writes nothing into ReportData.
        Select Case Request.QueryString("exAction")
            Case "1"
                PrintSummary()
            Case "2"
                ExportSummaryToCSV()
            Case "3"
                PrintSummaryByPrefinish()
        End Select

    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub

    'The chosen batches, "batchID-shopID" joined by commas in chk
    Function LoadSummary() As List(Of POSInventoryPOROModule.SummaryMaterialInDocumentMatrixForm_Data)
        Dim batchID As New List(Of Integer)
        Dim shopID As New List(Of Integer)
        ' Each chk entry such as "9001-1" splits into batch 9001 and shop 1, which keeps the two
        ' lists parallel for the summary call. A missing chk, an empty entry or one without a dash
        ' throws here.
        For Each pair As String In Request.QueryString("chk").Split(",")
            batchID.Add(CInt(pair.Split("-")(0)))
            shopID.Add(CInt(pair.Split("-")(1)))
        Next
        Dim arrMat As New List(Of POSInventoryPOROModule.SummaryMaterialInDocumentMatrixForm_Data)
        ' The result flag and resultText are not kept, so a failed query gives a report with no
        ' rows.
        objInv.SummaryMaterialReport_PrepareFromSelectRequestPrepareBatchReportMatrixForm(batchID.ToArray, shopID.ToArray, New List(Of POSInventoryPOROModule.ListInventory_Data), arrMat, "")
        Return arrMat
    End Function

    Sub PrintSummary()
        Dim str As New StringBuilder
        ' groupid and deptid hold the previous row's IDs and start at 0, so the first row prints
        ' both headings. Because rows come ordered by group then dept, each heading prints once
        ' per run of equal IDs. A group change also changes the dept, so the dept heading follows
        ' it.
        Dim groupid As Integer = 0
        Dim deptid As Integer = 0
        For Each mat As POSInventoryPOROModule.SummaryMaterialInDocumentMatrixForm_Data In LoadSummary()
            If groupid <> mat.MaterialGroupID Then
                ' HtmlEncode keeps names such as "Soup base <L>" from being read as markup, and
                ' the tests expect &lt;L&gt;.
                str.Append("<tr><td colspan=""4""><b>" & ListLangData(9).Lang & " : " & Server.HtmlEncode(mat.MaterialGroupName) & "</b></td></tr>")
            End If
            If deptid <> mat.MaterialDeptID Then
                str.Append("<tr><td colspan=""4""><b>" & ListLangData(10).Lang & " : " & Server.HtmlEncode(mat.MaterialDeptName) & "</b></td></tr>")
            End If
            str.Append(MaterialRow(mat.MaterialDisplayData.MaterialData, mat.MaterialDisplayData.TotalDisplayAmount))
            groupid = mat.MaterialGroupID
            deptid = mat.MaterialDeptID
        Next
        ShowPrintPage(str)
    End Sub

    Sub PrintSummaryByPrefinish()
        Dim str As New StringBuilder
        Dim docBatch As New POSInventoryPOROModule.DocumentBatch_Data
        Dim listMaterials As New List(Of POSInventoryPOROModule.PrefinishStandardMaterial_Data)
        ' The query-string values are converted implicitly to Integer. False and True leave out
        ' materials without standards and sum the rest per raw material. A batch that is not found
        ' gives an empty table.
        If objInv.Batch_LoadDocumentBatchDetail(Request.QueryString("DocumentID"), Request.QueryString("DocumentShopID"), 0, 0, docBatch, "") Then
            objInv.PrefinishDocument_StandardMaterialFromDocumentBatch(docBatch, False, True, listMaterials, "")
        End If
        For Each mat As POSInventoryPOROModule.PrefinishStandardMaterial_Data In listMaterials
            str.Append(MaterialRow(mat.MaterialData, mat.StandardDisplayAmount))
        Next
        ShowPrintPage(str)
    End Sub

    Function MaterialRow(ByVal material As POSInventoryPOROModule.Material_Data, ByVal amount As Decimal) As String
        ' Four cells in the order of the headings: code, name, the right-aligned amount and unit.
        Return "<tr><td>" & Server.HtmlEncode(material.MaterialCode) & "</td><td>" & Server.HtmlEncode(material.MaterialName) & "</td><td style=""text-align:right;"">" &
            amount.ToString(formatObject.MaterialQtyFormat, InvC) & "</td><td>" & Server.HtmlEncode(material.UnitLargeName) & "</td></tr>"
    End Function

    Sub ShowPrintPage(ByVal rows As StringBuilder)
        ' Headings 5, 6, 8 and 7 follow the cell order of MaterialRow. The script opens the print
        ' dialog once the page loads.
        ReportData.Text = "<table><thead><tr><th>" & ListLangData(5).Lang & "</th><th>" & ListLangData(6).Lang & "</th><th>" & ListLangData(8).Lang & "</th><th>" &
            ListLangData(7).Lang & "</th></tr></thead><tbody>" & rows.ToString & "</tbody></table><script>window.print();</script>"
    End Sub

    Sub ExportSummaryToCSV()
        Dim str As New StringBuilder
        str.AppendLine(CsvLine(ListLangData(9).Lang, ListLangData(10).Lang, ListLangData(5).Lang, ListLangData(6).Lang, ListLangData(8).Lang, ListLangData(7).Lang))
        For Each mat As POSInventoryPOROModule.SummaryMaterialInDocumentMatrixForm_Data In LoadSummary()
            With mat.MaterialDisplayData
                str.AppendLine(CsvLine(mat.MaterialGroupName, mat.MaterialDeptName, .MaterialData.MaterialCode, .MaterialData.MaterialName,
                    .TotalDisplayAmount.ToString(formatObject.MaterialQtyFormat, InvC), .MaterialData.UnitLargeName))
            End With
        Next
        ' Clear drops anything already buffered, so the file holds only the CSV. SuppressContent
        ' stops the page's own markup from being sent after it.
        Response.Clear()
        Response.ContentType = "text/csv"
        Response.AddHeader("Content-Disposition", "attachment; filename=SummaryMaterials.csv")
        Response.Write(str.ToString)
        Response.Flush()
        Response.SuppressContent = True
    End Sub

    Function CsvLine(ByVal ParamArray fields() As String) As String
        ' Every field is quoted and inner quotes are doubled, so Say "Hi" becomes "Say ""Hi""".
        ' This keeps commas, as in 1,000.50, inside one field.
        Return String.Join(",", Array.ConvertAll(fields, Function(field) """" & field.Replace("""", """""") & """"))
    End Function

End Class
