Imports System.Net
Imports Xunit

Public Class ReportPageTests

    ''' <summary>
    ''' Base query of the report page, to which each test adds exAction and its batch choice.
    ''' </summary>
    ReadOnly reportUrl As String = BaseUrl & "Report/CRReportSummaryPrepareDocumentFormMaterials.aspx?LangID=2&StaffID=2&InvenID=901&selInvID=1"

    <Fact>
    Public Sub PrintOpensTheReportOfTheCheckedBatchesReadyToPrint()
        ' Searches with status -1 (all), then prints with 9001 of shop 1 and 9002 of shop 2
        ' checked.
        Dim page As String = PostBack(PostBack(OpenPage(), "btnSearchBatch", "-1"), "btnPrint", Nothing, "9001-1", "9002-2")
        Assert.Contains("window.open('Report/CRReportSummaryPrepareDocumentFormMaterials.aspx?exAction=1&chk=9001-1,9002-2&LangID=2", page)
        ' Chicken is 3 in 9001/1 plus 4 in 9002/2, which gives 7.
        Assert.Contains("Chicken|7.00", String.Join(vbLf, Rows(Inner(page, "TRMatrixData"))))
        ' Printing with nothing checked must not open the report.
        Assert.DoesNotContain("window.open", PostBack(page, "btnPrint", Nothing))

        Dim report As String = New WebClient().DownloadString(reportUrl & "&exAction=1&chk=9001-1,9002-2")
        ' Rows strips only tags, so the encoded name stays as &lt;L&gt;. The 100 chicken of 9002
        ' of shop 1 is not counted, because only the chosen pairs are summed.
        Assert.Equal({"Code|Material Name|Amount|Unit", "Group : Food", "Dept : Meat", "T-M01|Chicken|7.00|kg", "T-P01|Soup base &lt;L&gt;|2.00|pot",
                      "Dept : Veg", "T-V01|Carrot|2.00|kg", "Group : Drink", "Dept : Soft", "T-D01|Cola|1,000.50|case"}, Rows(report))
        Assert.Contains("window.print()", report)
    End Sub

    <Fact>
    Public Sub ExportToCsvAnswersTheTotalsAsACsvFile()
        Dim client As New WebClient()
        Dim csv As String = client.DownloadString(reportUrl & "&exAction=2&chk=9001-1,9002-2")
        Assert.Equal("text/csv", client.ResponseHeaders("Content-Type"))
        Assert.Equal({"""Group"",""Dept"",""Code"",""Material Name"",""Amount"",""Unit""", """Food"",""Meat"",""T-M01"",""Chicken"",""7.00"",""kg""",
                      """Food"",""Meat"",""T-P01"",""Soup base <L>"",""2.00"",""pot""", """Food"",""Veg"",""T-V01"",""Carrot"",""2.00"",""kg""",
                      """Drink"",""Soft"",""T-D01"",""Cola"",""1,000.50"",""case"""}, csv.Trim().Split({vbCrLf, vbLf}, StringSplitOptions.None))
    End Sub

    <Fact>
    Public Sub PrintSummaryByPrefinishShowsTheRawMaterialsOfTheBatch()
        Dim page As String = PostBack(OpenPage("&DocumentID=9001&DocumentShopID=1"), "btnPrintSummaryByPrefinish", Nothing)
        ' chk stays empty for the prefinish print, which reads DocumentID and DocumentShopID
        ' instead.
        Assert.Contains("exAction=3&chk=&DocumentID=9001&DocumentShopID=1&LangID=2", page)

        Dim report As String = New WebClient().DownloadString(reportUrl & "&exAction=3&DocumentID=9001&DocumentShopID=1")
        ' 9001/1 holds 2 of 9104, giving chicken 2x2.5=5 and carrot 2x1.25=2.5. Chicken and cola
        ' themselves have no standard rows and are left out.
        Assert.Equal({"Code|Material Name|Amount|Unit", "T-M01|Chicken|5.00|kg", "T-V01|Carrot|2.50|kg"}, Rows(report))
    End Sub

End Class
