Imports Xunit

''' <summary>
''' Each test drives the page as HTML text through helper calls, checking dropdown selections,
''' checkbox states and table bodies, whose rows are compared as pipe-separated cells.
''' </summary>
Public Class SummaryPageTests

    <Fact>
    Public Sub OpeningThePageShowsItsTextsAndTheDatesFromTheFirstOfThisMonthToToday()
        Dim page As String = OpenPage()
        Assert.Equal("From Date", Inner(page, "lb3"))
        Assert.Equal("Batch No.", Inner(page, "lh1"))
        Assert.Contains(">Show Report</button>", page)
        Assert.Contains(">Export to CSV</button>", page)
        ' The from-date defaults to day 1 of the current month and year, the to-date day defaults
        ' to today, and the status dropdown starts at "2".
        Assert.Equal("1", SelectedValue(page, "RdoDocs_DdlDay"))
        Assert.Equal(CStr(Now.Month), SelectedValue(page, "RdoDocs_DdlMonth"))
        Assert.Equal(CStr(Now.Year), SelectedValue(page, "RdoDocs_DdlYear"))
        Assert.Equal(CStr(Now.Day), SelectedValue(page, "RdoDues_DdlDay"))
        Assert.Equal("2", SelectedValue(page, "ddlDocumentStatus"))
    End Sub

    <Fact>
    Public Sub SearchListsTheBatchesOfTheTypeInventoryDatesAndStatus()
        Dim page As String = OpenPage()
        Dim today As String = Now.ToString("yyyy-MM-dd")

        ' Passing "-1" as the status returns batches of three different statuses, so it acts as no
        ' status filter.
        Dim all As String = PostBack(page, "btnSearchBatch", "-1")
        ' Remarks are HTML-encoded in the output, so "<urgent>" appears as "&lt;urgent&gt;".
        Assert.Equal({"1||B-9001|" & today & "|Completely Received|" & today & "|first|", "2||B-9001/2|" & today & "|Partially Received||third|", "3||B-9002|" & today & "|Approved||second &lt;urgent&gt;|"}, Rows(Inner(all, "TRRequestDocument")))
        ' Checkbox values pair the document ID with the shop ID, for example 9001-1.
        Assert.Contains("name=""chk"" value=""9001-1""", all)

        ' Status "1" narrows the list to the approved batch B-9002.
        Dim approved As String = PostBack(page, "btnSearchBatch", "1")
        Assert.Equal({"1||B-9002|" & today & "|Approved||second &lt;urgent&gt;|"}, Rows(Inner(approved, "TRRequestDocument")))
    End Sub

    <Fact>
    Public Sub ADayPastTheEndOfItsMonthCountsAsTheLastDayOfTheMonth()
        ' This picks 31 April two years back. April has only 30 days, so the search must treat it
        ' as 30 April instead of rejecting the date.
        Dim page As String = Choose(Choose(Choose(OpenPage(), "RdoDocs_DdlYear", CStr(Now.Year - 2)), "RdoDocs_DdlMonth", "4"), "RdoDocs_DdlDay", "31")

        Dim found As String = PostBack(page, "btnSearchBatch", "2")
        Assert.Equal({"B-9004", "B-9001"}, From row In Rows(Inner(found, "TRRequestDocument")) Select row.Split("|")(2))

        ' A batch checked before posting must come back checked.
        Dim report As String = PostBack(found, "btnShowReport", Nothing, "9004-1")
        Assert.Contains("value=""9004-1"" checked=""checked""", report)
    End Sub

    <Fact>
    Public Sub ShowReportSumsTheCheckedBatchesUnderGroupAndDeptAndKeepsThemChecked()
        Dim page As String = PostBack(OpenPage(), "btnSearchBatch", "-1")

        ' The two checked batches are merged into one report, grouped by Group and then Dept. Item
        ' numbers restart at 1 in each Dept, and amounts use two decimals with thousands
        ' separators, as in 1,000.50.
        Dim report As String = PostBack(page, "btnShowReport", Nothing, "9001-1", "9002-2")
        Assert.Equal({"#|Code|Material Name|Amount|Unit", "|Group : Food", "|Dept : Meat", "1.|T-M01|Chicken|7.00|kg", "2.|T-P01|Soup base &lt;L&gt;|2.00|pot",
                      "|Dept : Veg", "1.|T-V01|Carrot|2.00|kg", "|Group : Drink", "|Dept : Soft", "1.|T-D01|Cola|1,000.50|case", ""},
                     Rows(Inner(report, "TRMatrixData")))
        Assert.Contains("value=""9001-1"" checked=""checked""", report)
        Assert.Contains("value=""9002-2"" checked=""checked""", report)
        ' A batch left unchecked stays unchecked.
        Assert.Contains("value=""9001-2"" >", report)

        ' With no batch checked, the report table is empty.
        Dim nothingChecked As String = PostBack(page, "btnShowReport", Nothing)
        Assert.Equal("", Inner(nothingChecked, "TRMatrixData"))
    End Sub

    <Fact>
    Public Sub SummaryByPrefinishShowsTheRawMaterialsOfTheBatch()
        ' The query string names the batch for the prefinish summary.
        Dim page As String = OpenPage("&DocumentID=9001&DocumentShopID=1")

        Dim summary As String = PostBack(page, "btnShowReportSummaryPrefinish", Nothing)
        Assert.Equal({"#|Code|Material Name|Amount|Unit", "1.|T-M01|Chicken|5.00|kg", "2.|T-V01|Carrot|2.50|kg", ""}, Rows(Inner(summary, "TRMatrixData")))

        ' Without a batch in the query string, the summary stays empty.
        Dim noBatch As String = PostBack(OpenPage(), "btnShowReportSummaryPrefinish", Nothing)
        Assert.Equal("", Inner(noBatch, "TRMatrixData"))
    End Sub

End Class
