Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports POSMySQL.POSControl
Imports MySql.Data.MySqlClient
Imports System.Web
Imports System.Web.HttpServerUtility
Imports pRoMiSeLanguage.pRoMiSeLanguage
Imports System.Text

Partial Class Inventory_PackingManagementSummary
    Inherits System.Web.UI.Page

    Enum FocusControl
        Initail = -1
        Code = 0
        Amount = 1
        Price = 2
        Unit = 3
        Discount = 4
        isDiscount = 5
        VAT = 6
    End Enum
    Dim objDB As New POSMySQL.POSControl.CDBUtil()
    ''' <summary>
    ''' Replaced in Page_Load by the connection from EstablishConnection. Every database call in
    ''' this request shares it, and Page_Unload closes it, so it must not be used outside the Load
    ''' to Unload span.
    ''' </summary>
    Dim objCnn As New MySqlConnection

    Dim xUtilsFunc As New POSMySQL.POSControl.UtilityFunction()
    ''' <summary>
    ''' Filled by FormatParam in Page_Load for the current language. Its MaterialQtyFormat sets the
    ''' number format of every quantity cell in both summary tables.
    ''' </summary>
    Dim formatObject As New POSMySQL.POSControl.FormatClass

    Dim Zero As Decimal = 0

    ''' <summary>
    ''' Recreated empty in Page_Load on every request. LoadNewDocument passes it to the module to be
    ''' filled and then reads its RequestBatchData IDs into the hidden fields.
    ''' </summary>
    Dim docData As POSInventoryPOROModule.RequestAndPrepareBatch_Data
    ''' <summary>
    ''' Built in Page_Load from the shared connection, staff, inventory and language. Every search,
    ''' summary, batch load and permission check on this page goes through it, so nothing that uses
    ''' it may run before Page_Load has created it.
    ''' </summary>
    Dim objInv As POSInventoryPOROModule.POSInventoryPOROModule

    ''' <summary>
    ''' Set to en-US in Page_Load and paired with MaterialQtyFormat. Quantities therefore render
    ''' with the same decimal and group separators whatever the server or thread culture is.
    ''' </summary>
    Dim InvC As CultureInfo

    ''' <summary>
    ''' Replaced on every request by the numeric InvenID query value. It is passed to the module
    ''' constructor and to each request batch search.
    ''' </summary>
    Dim InvId As Integer = 1
    Dim toInvID As Integer = 0
    ''' <summary>
    ''' langID, currentStaffID and staffRoleID keep these defaults only when the matching query
    ''' parameter is missing or not numeric.
    ''' </summary>
    Dim langID As Integer = 2
    Dim currentStaffID As Integer = 2
    Dim staffRoleID As Integer = 2
    Dim ListLangData As New List(Of pRoMiSeLanguage.Language_Data)
    ''' <summary>
    ''' Rebuilt in Page_Load as a query-string tail starting with "&amp;". The print and export
    ''' scripts append it so the report window gets the same language, staff, role, document types,
    ''' inventory and headHQOrBranch.
    ''' </summary>
    Dim pms_url As String = ""
    ''' <summary>
    ''' These four texts are filled from language section 5 by SetLanguage. DisableButton puts three
    ''' of them into confirm dialogs, so SetLanguage has to run first.
    ''' </summary>
    Dim msgSave As String = ""
    Dim msgApprove As String = ""
    Dim msgCancel As String = ""
    Dim msgDelete As String = ""

    ''' <summary>
    ''' Both defaults can be overridden from the query string. currentDocumentTypeID is the type
    ''' used by the batch searches, CheckDocument and ClearCurrentStaffAccessDocument.
    ''' </summary>
    Dim currentDocumentTypeID As Integer = 3
    Dim RequestDocumentTypeID As Integer = 17
    ''' <summary>
    ''' Becomes 0 when InvenID is 1 and 1 for any other inventory. It is only forwarded to the
    ''' report page through pms_url.
    ''' </summary>
    Dim headHQOrBranch As Integer = 0
    Dim checkConHQ As Boolean = True
    Dim IPServer As String = ""
    Dim DBName As String = ""
    Dim p1 As String
    Dim p2 As String
    Dim p3 As String
    Dim p4 As String

    ''' <summary>
    ''' Order matters here. First the connection and query parameters, then objInv (which needs
    ''' InvId), then the language texts and number formats, and on the first request only the date
    ''' and status lists.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Opened before anything else because the helper calls, the module constructor and
        ' FormatParam below all use objCnn.
        objCnn = objDB.EstablishConnection

        ' The same pattern is used for each parameter: the default stays unless the value is
        ' present and numeric. For example, LangID=abc leaves langID at 2. Because this is And
        ' rather than AndAlso, both sides are always evaluated.
        If (Request.QueryString("LangID") IsNot Nothing) And IsNumeric(Request.QueryString("LangID")) Then
            langID = CInt(Request.QueryString("LangID"))
        End If

        If (Request.QueryString("StaffID") IsNot Nothing) And IsNumeric(Request.QueryString("StaffID")) Then
            currentStaffID = CInt(Request.QueryString("StaffID"))
        End If

        If (Request.QueryString("StaffRoleID") IsNot Nothing) And IsNumeric(Request.QueryString("StaffRoleID")) Then
            staffRoleID = CInt(Request.QueryString("StaffRoleID"))
        End If

        If (Request.QueryString("DocumentTypeID") IsNot Nothing) And IsNumeric(Request.QueryString("DocumentTypeID")) Then
            currentDocumentTypeID = CInt(Request.QueryString("DocumentTypeID"))
        End If

        If (Request.QueryString("RequestDocumentTypeID") IsNot Nothing) And IsNumeric(Request.QueryString("RequestDocumentTypeID")) Then
            RequestDocumentTypeID = CInt(Request.QueryString("RequestDocumentTypeID"))
        End If

        ' InvenID is copied as the raw query text, while the other values are the parsed integers
        ' or their defaults.
        pms_url = "&LangID=" & langID & "&StaffID=" & currentStaffID & "&StaffRoleID=" & staffRoleID & "&DocumentTypeID=" & currentDocumentTypeID & "&RequestDocumentTypeID=" & RequestDocumentTypeID & "&InvenID=" & Request.QueryString("InvenID")
        Dim queryStr As String = ""


        Dim shopList As New List(Of ClsWebInventory.Shop_Data)
        ' Both helpers get the current document type and staff role through the shared connection
        ' before the module object is created.
        ClsWebInventory.Shops.ClearCurrentStaffAccessDocument(objDB, objCnn, 0, currentDocumentTypeID)
        ClsWebInventory.Shops.InventoryDefault(objDB, objCnn, staffRoleID, shopList, queryStr)


        ' The query string is compared with the number 1, so VB converts it before comparing. Any
        ' other inventory ID selects 1.
        If Request.QueryString("InvenID") = 1 Then
            headHQOrBranch = 0
        Else
            headHQOrBranch = 1
        End If
        ' InvenID has no IsNumeric fallback like the other parameters, so CInt here needs it
        ' present and numeric.
        InvId = CInt(Request.QueryString("InvenID"))
        pms_url += "&headHQOrBranch=" & headHQOrBranch
        docData = New POSInventoryPOROModule.RequestAndPrepareBatch_Data
        ' Created only after InvId is set, because the module is bound to that inventory for the
        ' rest of the request.
        objInv = New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, currentStaffID, InvId, langID)

        ' Must come before any code that reads label texts or the confirm messages, since those
        ' are all set here.
        SetLanguage()

        'Set Currency Format
        xUtilsFunc.FormatParam(formatObject, langID, objCnn)
        'Set Culture for US
        InvC = New CultureInfo("en-US")

        ' Only on the first request. On postbacks the lists and their selections come back from
        ' view state, so the user's range is kept.
        If Not (Page.IsPostBack) Then

            ShowYear(0)
            RdoDocs_DdlYear.SelectedValue = Now.Year
            ShowDueYear()
            RdoDues_DdlYear.SelectedValue = Now.Year

            ShowMonth(0)
            RdoDocs_DdlMonth.SelectedValue = Now.Month
            ShowDueMonth()
            RdoDues_DdlMonth.SelectedValue = Now.Month

            ShowDay(0)
            ' The start day is the 1st and the end is today. For example, on 17 March the default
            ' range is 1 March to 17 March of the current year, assuming the lists contain those
            ' values.
            RdoDocs_DdlDay.SelectedValue = 1
            ShowDueDay()
            RdoDues_DdlDay.SelectedValue = Now.Day

            ShowDocumentStatus()

        End If

    End Sub

#Region "Change Language Function"

    ''' <summary>
    ''' Reads sections 1, 2, 3 and 5 of Resources\Language02.xml and assigns entries by position,
    ''' reusing ListLangData for each section. Any exception, such as a section with fewer entries
    ''' than an index used, is swallowed. Controls not yet set then keep their markup text, and the
    ''' later sections are skipped.
    ''' </summary>
    Sub SetLanguage()

        Try

            Dim lang_name As String = ""
            Dim lang_Path As String = ""
            Dim listid As Integer = 0

            lang_name = "Language02.xml"
            lang_Path = Request.PhysicalApplicationPath
            lang_Path = lang_Path & "\Resources\"
            lang_Path = lang_Path & lang_name

            ' Section 1 provides the button captions and the p1 to p4 values. The same entry may
            ' feed more than one control, as index 1 does for both search buttons.
            ListLangData = ListLangInfo(10006, 1, -1, langID, lang_Path)

            btnCreateDocument.InnerText = ListLangData(0).Lang
            btnSeachDocument.InnerText = ListLangData(1).Lang
            btnSave.InnerText = ListLangData(2).Lang
            btnAppove.InnerText = ListLangData(3).Lang
            btnCancelDocment.InnerText = ListLangData(4).Lang
            btnPrint.InnerText = ListLangData(5).Lang
            btnSearchRequestDocument.InnerText = ListLangData(6).Lang
            btnSearchBatch.InnerText = ListLangData(1).Lang
            btnExportToCSV.InnerText = ListLangData(11).Lang
            btnShowReport.InnerText = ListLangData(12).Lang

            p1 = ListLangData(8).Lang
            p2 = ListLangData(9).Lang
            p3 = ListLangData(10).Lang
            p4 = ListLangData(11).Lang


            ' Each call replaces the list, so indexes from this point refer to section 2 only.
            ListLangData = ListLangInfo(10006, 2, -1, langID, lang_Path)
            lb3.Text = ListLangData(11).Lang
            lb4.Text = ListLangData(12).Lang
            lb6.Text = ListLangData(7).Lang
            lb7.Text = ListLangData(9).Lang
            lb8.Text = ListLangData(8).Lang
            lt.Text = ListLangData(9).Lang
            lbDocumentName.Text = ListLangData(10).Lang


            ' The texts of lh6, lh7, lh8 and lh9 set here are reused later as column headers by
            ' SummaryReport and SummaryReportPrefinish.
            ListLangData = ListLangInfo(10006, 3, -1, langID, lang_Path)
            lh1.Text = ListLangData(0).Lang
            lh2.Text = ListLangData(1).Lang
            lh3.Text = ListLangData(11).Lang
            lh4.Text = ListLangData(3).Lang
            lh5.Text = ListLangData(4).Lang
            lh6.Text = ListLangData(5).Lang
            lh7.Text = ListLangData(6).Lang
            lh8.Text = ListLangData(7).Lang
            lh9.Text = ListLangData(8).Lang
            lh10.Text = ListLangData(9).Lang
            lh11.Text = ListLangData(10).Lang

            ' Section 5 supplies the confirm messages used by DisableButton and the texts of lM1
            ' and lM2.
            ListLangData = ListLangInfo(10006, 5, -1, langID, lang_Path)
            msgSave = ListLangData(0).Lang
            msgApprove = ListLangData(1).Lang
            msgCancel = ListLangData(2).Lang
            msgDelete = ListLangData(3).Lang
            lM1.Text = ListLangData(4).Lang
            lM2.Text = ListLangData(5).Lang

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' When selYear is 0, all years from the helper list are added. Otherwise only the first item
    ''' whose value equals selYear is added, and the list ends up empty if none matches. Page_Load
    ''' always passes 0.
    ''' </summary>
    Sub ShowYear(ByVal selYear As Integer)

        RdoDocs_DdlYear.Items.Clear()

        Dim entList As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Year(langID, 3)

        If entList.Count > 0 Then

            'Set Data
            Dim i As Integer = 0

            ' The value 0 means "no filter". Any other value narrows the list to that single year.
            If selYear = 0 Then
                Dim iItem As ListItem
                For i = 0 To entList.Count - 1
                    iItem = New ListItem
                    iItem.Text = entList(i).Text
                    iItem.Value = entList(i).Value

                    RdoDocs_DdlYear.Items.Add(iItem)
                Next

            Else

                For i = 0 To entList.Count - 1

                    If selYear = entList(i).Value Then

                        Dim iItem As ListItem
                        iItem = New ListItem
                        iItem.Text = entList(i).Text
                        iItem.Value = entList(i).Value

                        RdoDocs_DdlYear.Items.Add(iItem)
                        Exit For
                    End If

                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same source as ShowYear, but always adds every year, so the due-date list never narrows.
    ''' </summary>
    Sub ShowDueYear()

        RdoDues_DdlYear.Items.Clear()

        Dim entList As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Year(langID, 3)

        If entList.Count > 0 Then

            'Set Data
            Dim i As Integer = 0

            For i = 0 To entList.Count - 1

                Dim iItem As New ListItem
                iItem.Text = entList(i).Text
                iItem.Value = entList(i).Value

                RdoDues_DdlYear.Items.Add(iItem)
            Next

        End If


    End Sub

    ''' <summary>
    ''' Follows ShowYear's rule: 0 adds all months, and any other value keeps only the first
    ''' matching month, or none if no month matches.
    ''' </summary>
    Sub ShowMonth(ByVal selMonth As Integer)

        RdoDocs_DdlMonth.Items.Clear()

        Dim entList As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Month(langID)
        If entList.Count > 0 Then

            'Set Data
            Dim i As Integer = 0

            If selMonth = 0 Then
                Dim iItem As ListItem
                For i = 0 To entList.Count - 1

                    iItem = New ListItem
                    iItem.Text = entList(i).Text
                    iItem.Value = entList(i).Value

                    RdoDocs_DdlMonth.Items.Add(iItem)
                Next
            Else
                For i = 0 To entList.Count - 1

                    If selMonth = entList(i).Value Then

                        Dim iItem As ListItem
                        iItem = New ListItem
                        iItem.Text = entList(i).Text
                        iItem.Value = entList(i).Value

                        RdoDocs_DdlMonth.Items.Add(iItem)
                        Exit For
                    End If

                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Always adds every month from the helper list for the end-date selection.
    ''' </summary>
    Sub ShowDueMonth()

        RdoDues_DdlMonth.Items.Clear()

        Dim entList As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Month(langID)
        If entList.Count > 0 Then


            'Set Data
            Dim i As Integer = 0

            For i = 0 To entList.Count - 1

                Dim iItem As New ListItem
                iItem.Text = entList(i).Text
                iItem.Value = entList(i).Value

                RdoDues_DdlMonth.Items.Add(iItem)
            Next


        End If

    End Sub

    ''' <summary>
    ''' Follows ShowYear's rule for days: 0 adds all of them, and any other value keeps only the
    ''' first matching day.
    ''' </summary>
    Sub ShowDay(ByVal selDay As Integer)

        RdoDocs_DdlDay.Items.Clear()

        Dim entList As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Day(langID)
        If entList.Count > 0 Then


            'Set Data
            Dim i As Integer = 0
            If selDay = 0 Then
                Dim iItem As ListItem
                For i = 0 To entList.Count - 1

                    iItem = New ListItem
                    iItem.Text = entList(i).Text
                    iItem.Value = entList(i).Value

                    RdoDocs_DdlDay.Items.Add(iItem)

                Next
            Else

                For i = 0 To entList.Count - 1
                    If selDay = entList(i).Value Then
                        Dim iItem As ListItem
                        iItem = New ListItem
                        iItem.Text = entList(i).Text
                        iItem.Value = entList(i).Value

                        RdoDocs_DdlDay.Items.Add(iItem)
                        Exit For
                    End If
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Always adds every day. Days past the month's end are handled later by SelectedDate.
    ''' </summary>
    Sub ShowDueDay()

        RdoDues_DdlDay.Items.Clear()

        Dim entList As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Day(langID)
        If entList.Count > 0 Then

            If entList.Count > 0 Then

                'Set Data
                Dim i As Integer = 0

                For i = 0 To entList.Count - 1

                    Dim iItem As New ListItem
                    iItem.Text = entList(i).Text
                    iItem.Value = entList(i).Value

                    RdoDues_DdlDay.Items.Add(iItem)

                Next
            End If

        End If

    End Sub

    'Set Disable Button
    Public Sub DisableButton(ByVal docData As POSInventoryPOROModule.DocumentBatch_Data)

        ' The confirm prefix returns false when the user cancels, so the button's server click is
        ' never posted. The message texts come from SetLanguage.
        btnSave.Attributes("onclick") = "if (! confirm('" & msgSave & "')) return false;"
        btnAppove.Attributes("onclick") = "if (! confirm('" & msgApprove & "')) return false;"
        btnCancelDocment.Attributes("onclick") = "if (! confirm('" & msgCancel & "')) return false;"

        'Check From Database Only
        Select Case docData.BatchStatus
            Case -1 'Default
                ' Case -1 is the only branch that disables the six date lists. The other cases
                ' leave their Enabled state as it was, and a status not listed here changes no
                ' control at all.
                If objInv.StaffCanPODocument = True Then
                    btnCreateDocument.Disabled = False
                Else
                    btnCreateDocument.Disabled = True
                End If
                btnSearchRequestDocument.Disabled = True
                btnSeachDocument.Disabled = False

                btnSave.Disabled = True
                btnAppove.Disabled = True
                btnCancelDocment.Disabled = True
                btnPrint.Disabled = True

                RdoDocs_DdlDay.Enabled = False
                RdoDocs_DdlMonth.Enabled = False
                RdoDocs_DdlYear.Enabled = False
                RdoDues_DdlDay.Enabled = False
                RdoDues_DdlMonth.Enabled = False
                RdoDues_DdlYear.Enabled = False

            ' A saved batch allows only Save and Cancel. Create, search, approve and print are all
            ' blocked.
            Case 0 'Save
                btnCreateDocument.Disabled = True
                btnSearchRequestDocument.Disabled = True
                btnSeachDocument.Disabled = True
                btnSave.Disabled = False
                btnAppove.Disabled = True
                btnCancelDocment.Disabled = False
                btnPrint.Disabled = True

            Case 1 'Approved
                btnCreateDocument.Disabled = False
                btnSeachDocument.Disabled = False
                btnSearchRequestDocument.Disabled = False
                btnSave.Disabled = False
                ' For an approved batch, Approve and Cancel are gated by the staff permissions
                ' that objInv reports. The other buttons, except Print, are enabled.
                If objInv.StaffCanApproveDocument = True Then
                    btnAppove.Disabled = False
                Else
                    btnAppove.Disabled = True
                End If
                If objInv.StaffCanCancelDocument = True Then
                    btnCancelDocment.Disabled = False
                Else
                    btnCancelDocment.Disabled = True
                End If
                btnPrint.Disabled = True

            ' All four statuses end in the same state: Create, Search and Print are enabled, and
            ' every editing action is disabled.
            Case 2, 3, 4, 99 'Completely Receive, Cancel by System
                btnCreateDocument.Disabled = False
                btnSearchRequestDocument.Disabled = True
                btnSeachDocument.Disabled = False

                btnSave.Disabled = True
                btnAppove.Disabled = True
                btnCancelDocment.Disabled = True
                btnPrint.Disabled = False

        End Select

    End Sub

#End Region

#Region "Function"

    ''' <summary>
    ''' Rebuilds the status list from the helper and, when the list is not empty, preselects value
    ''' "2". The setting of that selection is what the search buttons later read through CInt.
    ''' </summary>
    Sub ShowDocumentStatus()

        'Set Data Type Document in Page Combobox
        Dim item As ListItem
        Dim i As Integer = 0
        Dim entList As List(Of ClsWebInventory.ListItem_Data) = ClsWebInventory.Documents.Status(langID)

        ddlDocumentStatus.Items.Clear()

        If entList.Count > 0 Then

            For i = 0 To entList.Count - 1

                item = New ListItem
                item.Text = entList(i).Text
                item.Value = entList(i).Value

                ddlDocumentStatus.Items.Add(item)

            Next

            ddlDocumentStatus.SelectedValue = 2

        End If

    End Sub

    ''' <summary>
    ''' Returns the first and last name joined by two spaces. It returns an empty string when the
    ''' staff lookup reports failure.
    ''' </summary>
    Function StaffInfo(ByVal staffId As Integer) As String
        Dim query As String = ""
        Dim result As String = ""
        Dim StaffData As ClsWebInventory.Staff_Data = Nothing
        If ClsWebInventory.Staffs.StaffInfo(objDB, objCnn, staffId, StaffData, query) Then
            result = StaffData.StaffFirstName & "  " & StaffData.StaffLastName
        Else
            result = ""
        End If
        Return result
    End Function

    ''' <summary>
    ''' Whether or not the search succeeds, the batch and shop IDs are copied from docData to the
    ''' hidden fields. The page therefore reflects whatever the module left in docData, and only the
    ''' return value tells the caller about success.
    ''' </summary>
    Function CheckDocument(ByVal StaffID As Integer, ByRef resultText As String, ByRef foundDocument As Boolean, ByRef docData As POSInventoryPOROModule.DocumentBatch_Data) As Boolean

        If objInv.Batch_SearchWorkingBatchForThisStaff(StaffID, currentDocumentTypeID, foundDocument, docData, resultText) Then
            hdfDocumentID.Value = docData.DocumentBatchID
            hdfDocumentShopID.Value = docData.DocumentShopID

            Return True
        Else
            hdfDocumentID.Value = docData.DocumentBatchID
            hdfDocumentShopID.Value = docData.DocumentShopID

            Return False

        End If

    End Function

    ''' <summary>
    ''' Uses the page-level docData created in Page_Load. It writes its RequestBatchData IDs to the
    ''' hidden fields on both outcomes, just as CheckDocument does.
    ''' </summary>
    Function LoadNewDocument(ByVal ShopID As Integer, ByVal DocID As Integer, ByVal oldShopID As Integer, ByVal oldDocID As Integer, ByRef resultText As String) As Boolean

        If objInv.RequestPrepareBatch_LoadDocumentBatchDetail(DocID, ShopID, oldDocID, oldShopID, docData, resultText) Then
            hdfDocumentID.Value = docData.RequestBatchData.DocumentBatchID
            hdfDocumentShopID.Value = docData.RequestBatchData.DocumentShopID

            Return True
        Else
            hdfDocumentID.Value = docData.RequestBatchData.DocumentBatchID
            hdfDocumentShopID.Value = docData.RequestBatchData.DocumentShopID

            Return False

        End If

    End Function


#End Region

    ''' <summary>
    ''' Closes the connection opened in Page_Load once the page has finished rendering.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub

    ''' <summary>
    ''' A status of -1 expands to "1,2,3,4,99", meaning every listed status except 0. Any other
    ''' status is passed as a single-value string, for example 2 becomes "2". The resulting rows
    ''' replace the request table with nothing checked.
    ''' </summary>
    Sub SearchDocument(ByVal documentTypeID As Integer, ByVal docStatus As Integer, ByVal startDate As Date, ByVal endDate As Date)

        Dim arrBatch As New List(Of POSInventoryPOROModule.SearchDocumentBatchResult_Data)

        Dim StatuList As String = ""
        If docStatus = -1 Then
            StatuList = "1,2,3,4,99"
        Else
            StatuList = docStatus
        End If

        arrBatch = objInv.Batch_SearchRequestBatch(documentTypeID, StatuList, startDate, endDate, InvId, True, True)

        ShowReport(arrBatch)

    End Sub

    ''' <summary>
    ''' Runs the same search as the other overload, but passes the chosen batch and shop pairs on so
    ''' that those rows stay checked after a postback.
    ''' </summary>
    Sub SearchDocument(ByVal documentTypeID As Integer, ByVal docStatus As Integer, ByVal startDate As Date, ByVal endDate As Date, ByVal batchID() As Integer, ByVal shopID() As Integer)

        Dim arrBatch As New List(Of POSInventoryPOROModule.SearchDocumentBatchResult_Data)

        Dim StatuList As String = ""
        If docStatus = -1 Then
            StatuList = "1,2,3,4,99"
        Else
            StatuList = docStatus
        End If
        arrBatch = objInv.Batch_SearchRequestBatch(documentTypeID, StatuList, startDate, endDate, InvId, True, True)

        ShowReport(arrBatch, batchID, shopID)

    End Sub

#Region "Show Report for Select Form"

    ''' <summary>
    ''' Writes one striped row per batch into TRRequestDocument, starting with class row1. Each
    ''' checkbox has the value "batchID-shopID", and ShowReport() later splits that value back
    ''' apart. The number and note text are HTML-encoded. Dates are written with the default string
    ''' conversion.
    ''' </summary>
    Sub ShowReport(ByVal objData As List(Of POSInventoryPOROModule.SearchDocumentBatchResult_Data))

        Dim rowStripe As Integer = 0

        Dim str As New System.Text.StringBuilder

        ' Resets the header checkbox each time the table is rebuilt. Every row checkbox shares the
        ' name "chk", so the checked values post together.
        chk1.InnerHtml = " <input type=""checkbox"" id=""chks_11"" type=""checkbox"" class=""chks_11"">"

        If objData.Count > 0 Then
            For j As Integer = 0 To objData.Count - 1
                If rowStripe = 0 Then
                    str.Append("<tr class=""row1"" >")
                    rowStripe = 1
                Else
                    str.Append("<tr class=""row0"" >")
                    rowStripe = 0
                End If
                str.Append("<td style=""text-align:center;"">" & j + 1 & "</td>")
                str.Append("<td style=""text-align:center;""><input type=""checkbox"" id=""cb" & j & """ class=""chks_12"" name=""chk"" value=""" & objData(j).DocumentBatchID & "-" & objData(j).DocumentShopID & """></td>")
                str.Append("<td>" & HttpUtility.HtmlEncode(objData(j).BatchNumber) & "</td>")
                str.Append("<td>" & objData(j).BatchDate & "</td>")
                str.Append("<td>" & ShowStatusName(objData(j).BatchStatus) & "</td>")
                str.Append("<td>" & objData(j).BatchDeliveryDate & "</td>")
                str.Append("<td>" & HttpUtility.HtmlEncode(objData(j).BatchNote) & "</td>")
                str.Append("<td></td>")
                str.Append("</tr>")
            Next

        End If


        TRRequestDocument.Text = str.ToString


    End Sub

    ''' <summary>
    ''' batchShopID must have at least as many entries as batchID, because both are read with the
    ''' same index i.
    ''' </summary>
    Sub ShowReport(ByVal objData As List(Of POSInventoryPOROModule.SearchDocumentBatchResult_Data), ByVal batchID() As Integer, ByVal batchShopID() As Integer)

        Dim rowStripe As Integer = 0

        Dim str As New System.Text.StringBuilder
        Dim isCheck As String = ""
        chk1.InnerHtml = " <input type=""checkbox"" id=""chks_11"" type=""checkbox"" class=""chks_11"">"

        If objData.Count > 0 Then
            For j As Integer = 0 To objData.Count - 1
                If rowStripe = 0 Then
                    str.Append("<tr class=""row1"" >")
                    rowStripe = 1
                Else
                    str.Append("<tr class=""row0"" >")
                    rowStripe = 0
                End If
                ' A row is checked only when both the batch ID and the shop ID match the same
                ' position. A mismatch resets isCheck to "", and a match stops the scan. If
                ' batchID is empty, the row stays unchecked.
                For i As Integer = 0 To batchID.Count - 1
                    If objData(j).DocumentBatchID = batchID(i) And objData(j).DocumentShopID = batchShopID(i) Then
                        isCheck = "checked=""checked"""
                        Exit For
                    Else
                        isCheck = ""
                    End If
                Next
                str.Append("<td style=""text-align:center;"">" & j + 1 & "</td>")
                str.Append("<td style=""text-align:center;""><input type=""checkbox"" id=""cb" & j & """ class=""chks_12"" name=""chk"" value=""" & objData(j).DocumentBatchID & "-" & objData(j).DocumentShopID & """ " & isCheck & "></td>")
                str.Append("<td>" & HttpUtility.HtmlEncode(objData(j).BatchNumber) & "</td>")
                str.Append("<td>" & objData(j).BatchDate & "</td>")
                str.Append("<td>" & ShowStatusName(objData(j).BatchStatus) & "</td>")
                str.Append("<td>" & objData(j).BatchDeliveryDate & "</td>")
                str.Append("<td>" & HttpUtility.HtmlEncode(objData(j).BatchNote) & "</td>")
                str.Append("<td></td>")
                str.Append("</tr>")
            Next

        End If


        TRRequestDocument.Text = str.ToString

    End Sub

    ''' <summary>
    ''' Builds the material summary table for the chosen request batches into TRMatrixData, using
    ''' the lh header texts. Material rows come from the module in the order it returns them. A
    ''' header row is inserted each time the group or department ID changes from the previous row.
    ''' If the module call fails, only an empty table with headers is shown.
    ''' </summary>
    Sub SummaryReport(ByVal requestBatchID() As Integer, ByVal requestBatchShopID() As Integer)

        Dim str As New System.Text.StringBuilder
        Dim resultText As String = ""

        Dim groupid As Integer = 0
        Dim deptid As Integer = 0

        Dim No As Integer = 1
        Dim rowStripe As Integer = 0

        Dim arrInv As New List(Of POSInventoryPOROModule.ListInventory_Data)
        Dim arrMat As New List(Of POSInventoryPOROModule.SummaryMaterialInDocumentMatrixForm_Data)


        str.Append("<table class=""adminlist"" cellspacing=""1"">")
        str.Append("<thead>")
        str.Append("<tr>")
        str.Append("<th nowrap=""nowrap"" style=""width: 5%; height: 25px;"">#</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 15%;"">" & lh6.Text & "</th>")
        str.Append("<th nowrap=""nowrap"">" & lh7.Text & "</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 10%;"">" & lh9.Text & "</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 15%;"">" & lh8.Text & "</th>")
        str.Append("</tr>")
        str.Append("</thead>")
        str.Append("<tbody>")


        If objInv.SummaryMaterialReport_PrepareFromSelectRequestPrepareBatchReportMatrixForm(requestBatchID, requestBatchShopID, arrInv, arrMat, resultText) Then
            If arrMat.Count > 0 Then

                For i As Integer = 0 To arrMat.Count - 1

                    ' groupid starts at 0, so the first row gets a group header unless its group
                    ' ID is 0.
                    If groupid <> arrMat(i).MaterialGroupID Then
                        str.Append("<tr class=""row0"" >")
                        str.Append("<td style=""text-align:center;""></td>")
                        str.Append("<td colspan=""4""><b>Group : " & HttpUtility.HtmlEncode(arrMat(i).MaterialGroupName) & "</b></td>")
                        str.Append("</tr>")
                        ' Reset to 0 so that the next material row shows "1.", because the cell
                        ' prints No + 1. For example, three rows in one department show 1., 2.,
                        ' 3., and the count restarts after the next header.
                        No = 0
                    End If
                    ' This check runs independently of the group check, so a change of both IDs
                    ' produces a group header followed by a department header.
                    If deptid <> arrMat(i).MaterialDeptID Then
                        str.Append("<tr class=""row0"" >")
                        str.Append("<td style=""text-align:center;""></td>")
                        str.Append("<td colspan=""4""><b>Dept : " & HttpUtility.HtmlEncode(arrMat(i).MaterialDeptName) & "</b></td>")
                        str.Append("</tr>")
                        No = 0
                    End If
                    ' The stripe flips on material rows only. Header rows always use row0 and do
                    ' not affect the alternation.
                    If rowStripe <> 0 Then
                        str.Append("<tr class=""row0"" >")
                        rowStripe = 0
                    Else
                        str.Append("<tr class=""row1"" >")
                        rowStripe = 1
                    End If


                    str.Append("<td style=""text-align:center;"">" & No + 1 & ".</td>")
                    str.Append("<td>" & HttpUtility.HtmlEncode(arrMat(i).MaterialDisplayData.MaterialData.MaterialCode) & "</td>")
                    str.Append("<td>" & HttpUtility.HtmlEncode(arrMat(i).MaterialDisplayData.MaterialData.MaterialName) & "</td>")
                    str.Append("<td>" & arrMat(i).MaterialDisplayData.TotalDisplayAmount.ToString(formatObject.MaterialQtyFormat, InvC) & "</td>")
                    str.Append("<td>" & HttpUtility.HtmlEncode(arrMat(i).MaterialDisplayData.MaterialData.UnitLargeName) & "</td>")
                    str.Append("</tr>")
                    ' Remembered after the row is written, so the next row's header decision
                    ' compares against this row.
                    groupid = arrMat(i).MaterialGroupID
                    deptid = arrMat(i).MaterialDeptID
                    No += 1

                Next

            End If

        End If



        ' The footer is a fixed five-column row with an empty pagination div, the same in both
        ' summary builders.
        str.Append("</tbody>")
        str.Append("<tfoot>")
        str.Append("<tr style=""height:25px;"">")
        str.Append("<td colspan=""5"">")
        str.Append("<div class=""pagination"">")

        str.Append("</div>")
        str.Append("</td>")
        str.Append("</tr>")
        str.Append("</tfoot>")
        str.Append("</table>")

        TRMatrixData.Text = str.ToString


    End Sub

#End Region

    ''' <summary>
    ''' Uses the same headers as SummaryReport but has no group or department rows. Every row uses
    ''' class row0 and is numbered from 1 by position, and it writes into the same TRMatrixData
    ''' literal.
    ''' </summary>
    Sub SummaryReportPrefinish(ByVal listMaterials As List(Of POSInventoryPOROModule.PrefinishStandardMaterial_Data))

        Dim str As New System.Text.StringBuilder

        str.Append("<table class=""adminlist"" cellspacing=""1"">")
        str.Append("<thead>")
        str.Append("<tr>")
        str.Append("<th nowrap=""nowrap"" style=""width: 5%; height: 25px;"">#</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 15%;"">" & lh6.Text & "</th>")
        str.Append("<th nowrap=""nowrap"">" & lh7.Text & "</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 10%;"">" & lh9.Text & "</th>")
        str.Append("<th nowrap=""nowrap"" style=""width: 15%;"">" & lh8.Text & "</th>")
        str.Append("</tr>")
        str.Append("</thead>")
        str.Append("<tbody>")

        If listMaterials.Count > 0 Then

            For i As Integer = 0 To listMaterials.Count - 1

                str.Append("<tr class=""row0"" >")

                str.Append("<td style=""text-align:center;"">" & i + 1 & ".</td>")
                str.Append("<td>" & HttpUtility.HtmlEncode(listMaterials(i).MaterialData.MaterialCode) & "</td>")
                str.Append("<td>" & HttpUtility.HtmlEncode(listMaterials(i).MaterialData.MaterialName) & "</td>")
                str.Append("<td>" & listMaterials(i).StandardDisplayAmount.ToString(formatObject.MaterialQtyFormat, InvC) & "</td>")
                str.Append("<td>" & HttpUtility.HtmlEncode(listMaterials(i).MaterialData.UnitLargeName) & "</td>")
                str.Append("</tr>")

            Next

        End If


        str.Append("</tbody>")
        str.Append("<tfoot>")
        str.Append("<tr style=""height:25px;"">")
        str.Append("<td colspan=""5"">")
        str.Append("<div class=""pagination"">")

        str.Append("</div>")
        str.Append("</td>")
        str.Append("</tr>")
        str.Append("</tfoot>")
        str.Append("</table>")

        TRMatrixData.Text = str.ToString

    End Sub

    ''' <summary>
    ''' Reads the posted "chk" values, rebuilds the material summary for them, and then re-runs the
    ''' request search with those rows kept checked. Nothing happens when no checkbox is posted.
    ''' </summary>
    Sub ShowReport()
        Dim chk As String = ""
        Dim arrID() As String
        chk = Request.Form("chk")

        Dim basestring As String = ""
        If chk <> "" Then
            basestring = chk
            ' ASP.NET joins several posted values with the same name using commas. For example,
            ' "12-3,15-3" gives two entries, and a single value such as "12-3" takes the other
            ' branch.
            If basestring.IndexOf(",") >= 0 Then
                Dim pnarray() As String = basestring.Split(",")
                ' ReDim to -1 makes an empty array, and each ReDim Preserve grows it by one while
                ' keeping earlier entries.
                ReDim arrID(-1)
                For i As Integer = 0 To pnarray.Length - 1

                    ReDim Preserve arrID(arrID.Length)
                    arrID(arrID.Length - 1) = pnarray(i)
                Next
            Else
                ReDim arrID(-1)
                ReDim Preserve arrID(arrID.Length)
                arrID(arrID.Length - 1) = basestring
            End If

            Dim bNum As String = ""
            Dim arrBatchID(-1) As Integer
            Dim ShopID(-1) As Integer

            For i As Integer = 0 To arrID.Count - 1
                bNum = arrID(i)
                ' Each entry must have the form "batch-shop" with numeric parts, as written by
                ' ShowReport's rows. For example, "12-3" adds 12 to arrBatchID and 3 to ShopID at
                ' the same position.
                Dim str() As String = bNum.Split("-")

                ReDim Preserve arrBatchID(arrBatchID.Length)
                arrBatchID(arrBatchID.Length - 1) = str(0)
                ReDim Preserve ShopID(ShopID.Length)
                ShopID(ShopID.Length - 1) = str(1)

            Next

            ' The summary is built first. The request list is rebuilt only when all six date lists
            ' hold a value above -1.
            SummaryReport(arrBatchID, ShopID)

            Dim OutStartDate As Date
            Dim OutEndDate As Date
            If CDbl(RdoDocs_DdlYear.SelectedValue) > -1 And CDbl(RdoDocs_DdlMonth.SelectedValue) > -1 And CDbl(RdoDocs_DdlDay.SelectedValue) > -1 And CDbl(RdoDues_DdlYear.SelectedValue) > -1 And CDbl(RdoDues_DdlMonth.SelectedValue) > -1 And CDbl(RdoDues_DdlDay.SelectedValue) > -1 Then

                OutStartDate = SelectedDate(RdoDocs_DdlYear, RdoDocs_DdlMonth, RdoDocs_DdlDay)
                OutEndDate = SelectedDate(RdoDues_DdlYear, RdoDues_DdlMonth, RdoDues_DdlDay)
                SearchDocument(currentDocumentTypeID, CInt(ddlDocumentStatus.SelectedValue), OutStartDate, OutEndDate, arrBatchID, ShopID)
            End If

        End If
    End Sub

    'The date of the year, month and day lists; a day past the month's end counts as its last day
    Function SelectedDate(ByVal ddlYear As DropDownList, ByVal ddlMonth As DropDownList, ByVal ddlDay As DropDownList) As Date
        Dim year As Integer = CInt(ddlYear.SelectedValue)
        Dim month As Integer = CInt(ddlMonth.SelectedValue)
        ' The day is clamped to the month's length. For example, year 2023, month 2 and day 31
        ' give 28 February 2023, because DaysInMonth returns 28.
        Return New Date(year, month, Math.Min(CInt(ddlDay.SelectedValue), Date.DaysInMonth(year, month)))
    End Function

    ''' <summary>
    ''' Reloads the status list on every call, which means once per row in ShowReport. It scans the
    ''' whole list, so the last entry with a matching value wins. An unknown status gives an empty
    ''' string.
    ''' </summary>
    Function ShowStatusName(ByVal statusID As Integer) As String

        Dim result As String = ""
        Dim entList As List(Of ClsWebInventory.ListItem_Data) = ClsWebInventory.Documents.Status(langID)
        If entList.Count > 0 Then
            For i As Integer = 0 To entList.Count - 1
                If entList(i).Value = statusID Then
                    result = entList(i).Text
                End If
            Next
        End If

        Return result

    End Function

    ''' <summary>
    ''' Searches only when every one of the six date lists holds a value above -1. Because of And,
    ''' all six are converted with CDbl first, so each must hold a numeric value.
    ''' </summary>
    Protected Sub btnSearchBatch_ServerClick(sender As Object, e As EventArgs) Handles btnSearchBatch.ServerClick

        Dim OutStartDate As Date
        Dim OutEndDate As Date
        If CDbl(RdoDocs_DdlYear.SelectedValue) > -1 And CDbl(RdoDocs_DdlMonth.SelectedValue) > -1 And CDbl(RdoDocs_DdlDay.SelectedValue) > -1 And CDbl(RdoDues_DdlYear.SelectedValue) > -1 And CDbl(RdoDues_DdlMonth.SelectedValue) > -1 And CDbl(RdoDues_DdlDay.SelectedValue) > -1 Then

            OutStartDate = SelectedDate(RdoDocs_DdlYear, RdoDocs_DdlMonth, RdoDocs_DdlDay)
            OutEndDate = SelectedDate(RdoDues_DdlYear, RdoDues_DdlMonth, RdoDues_DdlDay)

            SearchDocument(currentDocumentTypeID, CInt(ddlDocumentStatus.SelectedValue), OutStartDate, OutEndDate)
        End If

    End Sub

    ''' <summary>
    ''' Runs on a postback, so it reads the current checkbox values and date selections from that
    ''' form.
    ''' </summary>
    Protected Sub btnShowReport_ServerClick(sender As Object, e As EventArgs) Handles btnShowReport.ServerClick
        ShowReport()
    End Sub

#Region "Print and Export to CSV"

    ''' <summary>
    ''' When something is checked, registers a startup script that opens the report page in a new
    ''' window with exAction=1. It then calls ShowReport() so the summary and the checked list are
    ''' drawn again on this response.
    ''' </summary>
    Protected Sub btnPrint_ServerClick(sender As Object, e As EventArgs) Handles btnPrint.ServerClick

        Dim chk As String = ""
        chk = Request.Form("chk")
        Dim script As String = ""

        If chk <> "" Then

            ' The posted chk text and pms_url are JavaScript-string-encoded before being placed
            ' inside the quoted window.open argument.
            script = "window.open('Report/CRReportSummaryPrepareDocumentFormMaterials.aspx?exAction=1&chk=" & HttpUtility.JavaScriptStringEncode(Request.Form("chk")) & HttpUtility.JavaScriptStringEncode(pms_url) & "&selInvID=1','_blank','location=1,status=1,scrollbars=1,width=980,height=600')"

            ' All three report buttons use the key "KEY" with the same type, so only one such
            ' script is registered per response.
            Page.ClientScript.RegisterStartupScript(Me.GetType(), "KEY", script, True)

            ShowReport()

        End If

    End Sub

    ''' <summary>
    ''' Follows the same flow as print, but passes exAction=2 to the report page.
    ''' </summary>
    Protected Sub btnExportToCSV_ServerClick(sender As Object, e As EventArgs) Handles btnExportToCSV.ServerClick
        Dim chk As String = ""
        chk = Request.Form("chk")
        Dim script As String = ""

        If chk <> "" Then


            script = "window.open('Report/CRReportSummaryPrepareDocumentFormMaterials.aspx?exAction=2&chk=" & HttpUtility.JavaScriptStringEncode(Request.Form("chk")) & HttpUtility.JavaScriptStringEncode(pms_url) & "&selInvID=1','_blank','location=1,status=1,scrollbars=1,width=980,height=600')"

            Page.ClientScript.RegisterStartupScript(Me.GetType(), "KEY", script, True)

            ShowReport()

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Loads the batch named by the DocumentID and DocumentShopID query values. It then asks the
    ''' module for its standard prefinish materials with the flags False and True, and renders them.
    ''' If either step reports failure, TRMatrixData is left unchanged.
    ''' </summary>
    Sub SearchDocumentSummaryPrefinish()

        Dim resultText As String = ""
        Dim docBatch As New POSInventoryPOROModule.DocumentBatch_Data
        Dim listMaterials As New List(Of POSInventoryPOROModule.PrefinishStandardMaterial_Data)
        ' Both IDs are passed as raw query text, and zeros are passed for the second batch and
        ' shop.
        If objInv.Batch_LoadDocumentBatchDetail(Request.QueryString("DocumentID"), Request.QueryString("DocumentShopID"), 0, 0, docBatch, resultText) Then

            If objInv.PrefinishDocument_StandardMaterialFromDocumentBatch(docBatch, False, True, listMaterials, resultText) Then
                SummaryReportPrefinish(listMaterials)
            End If
        End If

    End Sub

    Protected Sub btnShowReportSummaryPrefinish_ServerClick(sender As Object, e As EventArgs) Handles btnShowReportSummaryPrefinish.ServerClick

        SearchDocumentSummaryPrefinish()

    End Sub

    ''' <summary>
    ''' Unlike print and export, this does not check whether chk is empty. The window always opens
    ''' with exAction=3 and adds the document and shop IDs from the query string.
    ''' </summary>
    Protected Sub btnPrintSummaryByPrefinish_ServerClick(sender As Object, e As EventArgs) Handles btnPrintSummaryByPrefinish.ServerClick

        Dim script As String = ""

        script = "window.open('Report/CRReportSummaryPrepareDocumentFormMaterials.aspx?exAction=3&chk=" & HttpUtility.JavaScriptStringEncode(Request.Form("chk")) & "&DocumentID=" & HttpUtility.JavaScriptStringEncode(Request.QueryString("DocumentID")) & "&DocumentShopID=" & HttpUtility.JavaScriptStringEncode(Request.QueryString("DocumentShopID")) & HttpUtility.JavaScriptStringEncode(pms_url) & "&selInvID=1','_blank','location=1,status=1,scrollbars=1,width=980,height=600')"

        Page.ClientScript.RegisterStartupScript(Me.GetType(), "KEY", script, True)

    End Sub

End Class
