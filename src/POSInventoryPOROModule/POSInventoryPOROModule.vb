Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSInventoryPOROModule

    Public Class POSInventoryPOROModule

        ''' <summary>
        ''' Every material query uses this column list, so ToMaterial can read the same four columns
        ''' from each result. The alias m must be bound to materials in each query that uses it.
        ''' </summary>
        Const MaterialColumns As String = "m.MaterialID, m.MaterialCode, m.MaterialName, m.UnitLargeName"

        ''' <summary>
        ''' The helper and connection come from the caller, and this class neither opens nor closes
        ''' them.
        ''' </summary>
        Dim objDB As CDBUtil
        Dim objCnn As MySqlConnection
        Dim staffID As Integer
        ''' <summary>
        ''' Only Batch_SearchWorkingBatchForThisStaff reads this field. Batch_SearchRequestBatch
        ''' takes its own inventoryID argument instead.
        ''' </summary>
        Dim inventoryID As Integer

        ''' <summary>
        ''' Keeps the database helper, connection, staff and inventory that the query methods below
        ''' share.
        ''' </summary>
        Public Sub New(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer, ByVal inventoryID As Integer, ByVal langID As Integer)
            Me.objDB = objDB
            Me.objCnn = objCnn
            Me.staffID = staffID
            Me.inventoryID = inventoryID
        End Sub

#Region "Staff permission"

        Public Function StaffCanPODocument() As Boolean
            Return StaffCan("CanPODocument")
        End Function

        Public Function StaffCanApproveDocument() As Boolean
            Return StaffCan("CanApproveDocument")
        End Function

        Public Function StaffCanCancelDocument() As Boolean
            Return StaffCan("CanCancelDocument")
        End Function

        ''' <summary>
        ''' Reads one column of the staff's row. The permission holds only when the row exists and
        ''' its value converts to 1, so a missing staff or any other number gives False.
        ''' </summary>
        Private Function StaffCan(ByVal permissionColumn As String) As Boolean
            Dim dtTable As DataTable = objDB.List("SELECT " & permissionColumn & " FROM staffs WHERE StaffID=@staffID", objCnn, "@staffID", staffID)
            Return dtTable.Rows.Count > 0 AndAlso CInt(dtTable.Rows(0)(0)) = 1
        End Function

#End Region

#Region "Batch"

        'The batches of a document type whose status is in statusList ("1,2,3"), of this inventory and batch date range where asked
        Public Function Batch_SearchRequestBatch(ByVal documentTypeID As Integer, ByVal statusList As String, ByVal startDate As Date, ByVal endDate As Date, ByVal inventoryID As Integer, ByVal searchByInventory As Boolean, ByVal searchByDate As Boolean) As List(Of SearchDocumentBatchResult_Data)
            Dim arrBatch As New List(Of SearchDocumentBatchResult_Data)
            ' FIND_IN_SET matches BatchStatus against the comma-separated statusList, which uses
            ' the values of Documents.Status. For example, "1,2" gives approved and completely
            ' received batches. Items are compared as written, so the list must have no spaces.
            ' The @byInventory=0 and @byDate=0 tests switch each filter off when its flag is
            ' False. The dates go in without their time part, and BETWEEN includes both bounds.
            Dim dtTable As DataTable = objDB.List("SELECT DocumentBatchID, ShopID, BatchNumber, BatchDate, BatchStatus, BatchDeliveryDate, BatchNote FROM document_batch" &
                " WHERE DocumentTypeID=@typeID AND FIND_IN_SET(BatchStatus, @statusList) > 0 AND (@byInventory=0 OR InventoryID=@inventoryID)" &
                " AND (@byDate=0 OR BatchDate BETWEEN @startDate AND @endDate) ORDER BY BatchDate, BatchNumber", objCnn,
                "@typeID", documentTypeID, "@statusList", statusList, "@byInventory", searchByInventory, "@inventoryID", inventoryID,
                "@byDate", searchByDate, "@startDate", startDate.Date, "@endDate", endDate.Date)
            For Each row As DataRow In dtTable.Rows
                ' BatchDate is turned into yyyy-MM-dd text, and a NULL delivery date becomes an
                ' empty string.
                arrBatch.Add(New SearchDocumentBatchResult_Data With {.DocumentBatchID = row("DocumentBatchID"), .DocumentShopID = row("ShopID"),
                    .BatchNumber = row("BatchNumber"), .BatchDate = CDate(row("BatchDate")).ToString("yyyy-MM-dd"), .BatchStatus = row("BatchStatus"),
                    .BatchDeliveryDate = If(IsDBNull(row("BatchDeliveryDate")), "", CDate(row("BatchDeliveryDate")).ToString("yyyy-MM-dd")), .BatchNote = row("BatchNote")})
            Next
            Return arrBatch
        End Function

        'One batch with its materials; oldDocumentID and oldShopID name the batch that was open before it
        Public Function Batch_LoadDocumentBatchDetail(ByVal documentID As Integer, ByVal shopID As Integer, ByVal oldDocumentID As Integer, ByVal oldShopID As Integer, ByRef docData As DocumentBatch_Data, ByRef resultText As String) As Boolean
            ' docData is replaced first, so when the batch is not found the caller gets an empty
            ' batch with status -1, not the one it passed in.
            docData = New DocumentBatch_Data
            ' A batch is identified by the pair of batch ID and shop ID, because the same
            ' DocumentBatchID can exist for several shops, as with 9001 of shops 1 and 2 in the
            ' test data.
            Dim dtTable As DataTable = objDB.List("SELECT BatchStatus FROM document_batch WHERE DocumentBatchID=@batchID AND ShopID=@shopID", objCnn, "@batchID", documentID, "@shopID", shopID)
            If dtTable.Rows.Count = 0 Then
                resultText = "Document not found"
                Return False
            End If
            docData.DocumentBatchID = documentID
            docData.DocumentShopID = shopID
            docData.BatchStatus = dtTable.Rows(0)("BatchStatus")
            ' Details are matched on the same pair, and each detail row becomes one material with
            ' its Amount, in material code order. A batch without detail rows still returns True,
            ' with an empty list.
            dtTable = objDB.List("SELECT " & MaterialColumns & ", d.Amount FROM document_batch_detail d INNER JOIN materials m ON m.MaterialID=d.MaterialID" &
                " WHERE d.DocumentBatchID=@batchID AND d.ShopID=@shopID ORDER BY m.MaterialCode", objCnn, "@batchID", documentID, "@shopID", shopID)
            For Each row As DataRow In dtTable.Rows
                docData.MaterialList.Add(New MaterialDisplay_Data With {.MaterialData = ToMaterial(row), .TotalDisplayAmount = row("Amount")})
            Next
            Return True
        End Function

        Public Function RequestPrepareBatch_LoadDocumentBatchDetail(ByVal documentID As Integer, ByVal shopID As Integer, ByVal oldDocumentID As Integer, ByVal oldShopID As Integer, ByRef docData As RequestAndPrepareBatch_Data, ByRef resultText As String) As Boolean
            ' Loads into RequestBatchData of a new container through the same loader, so both
            ' share its rules.
            docData = New RequestAndPrepareBatch_Data
            Return Batch_LoadDocumentBatchDetail(documentID, shopID, oldDocumentID, oldShopID, docData.RequestBatchData, resultText)
        End Function

        'The batch of this type and inventory that the staff is still working on (status 0)
        Public Function Batch_SearchWorkingBatchForThisStaff(ByVal staffID As Integer, ByVal documentTypeID As Integer, ByRef foundDocument As Boolean, ByRef docData As DocumentBatch_Data, ByRef resultText As String) As Boolean
            ' Only status-0 batches of this staff and type, in the inventory given to the
            ' constructor, are looked at. If several match, the first row returned is loaded.
            Dim dtTable As DataTable = objDB.List("SELECT DocumentBatchID, ShopID FROM document_batch WHERE StaffID=@staffID AND DocumentTypeID=@typeID AND InventoryID=@inventoryID AND BatchStatus=0",
                objCnn, "@staffID", staffID, "@typeID", documentTypeID, "@inventoryID", inventoryID)
            foundDocument = dtTable.Rows.Count > 0
            ' Finding no batch is not an error: True comes back with foundDocument False and an
            ' empty batch, so callers must check foundDocument as well as the result.
            If Not foundDocument Then
                docData = New DocumentBatch_Data
                Return True
            End If
            Return Batch_LoadDocumentBatchDetail(dtTable.Rows(0)("DocumentBatchID"), dtTable.Rows(0)("ShopID"), 0, 0, docData, resultText)
        End Function

#End Region

#Region "Summary"

        'The total of each material over the chosen batches (requestBatchID(i) of shop requestBatchShopID(i)), by group, dept and code
        Public Function SummaryMaterialReport_PrepareFromSelectRequestPrepareBatchReportMatrixForm(ByVal requestBatchID() As Integer, ByVal requestBatchShopID() As Integer, ByVal inventoryList As List(Of ListInventory_Data), ByVal materialList As List(Of SummaryMaterialInDocumentMatrixForm_Data), ByRef resultText As String) As Boolean
            ' Each chosen batch gets its own numbered pair of parameters. For example, two batches
            ' give "(@batch0, @shop0), (@batch1, @shop1)" for the row-value IN list, with the
            ' name/value pairs in the same order for CDBUtil.List. requestBatchShopID must be at
            ' least as long as requestBatchID. With no batches the IN list is empty, the query
            ' fails, and the error comes back through resultText.
            Dim batchKeys As New List(Of String)
            Dim nameValues As New List(Of Object)
            For i As Integer = 0 To requestBatchID.Length - 1
                batchKeys.Add("(@batch" & i & ", @shop" & i & ")")
                nameValues.AddRange({"@batch" & i, requestBatchID(i), "@shop" & i, requestBatchShopID(i)})
            Next
            Try
                ' SUM gives one row per material over all chosen batches. For example, chicken 3
                ' in 9001/1 plus 4 in 9002/2 gives 7. The inner joins leave out materials without
                ' a dept and group. The group, dept, code order lets the report print a heading
                ' whenever the group or dept changes.
                Dim dtTable As DataTable = objDB.List("SELECT g.MaterialGroupID, g.MaterialGroupName, dp.MaterialDeptID, dp.MaterialDeptName, " & MaterialColumns & ", SUM(d.Amount) AS TotalAmount" &
                    " FROM document_batch_detail d INNER JOIN materials m ON m.MaterialID=d.MaterialID INNER JOIN material_dept dp ON dp.MaterialDeptID=m.MaterialDeptID" &
                    " INNER JOIN material_group g ON g.MaterialGroupID=dp.MaterialGroupID WHERE (d.DocumentBatchID, d.ShopID) IN (" & String.Join(", ", batchKeys) & ")" &
                    " GROUP BY g.MaterialGroupID, g.MaterialGroupName, dp.MaterialDeptID, dp.MaterialDeptName, " & MaterialColumns &
                    " ORDER BY g.MaterialGroupID, dp.MaterialDeptID, m.MaterialCode", objCnn, nameValues.ToArray())
                ' Rows are appended to the caller's materialList, after anything already in it.
                For Each row As DataRow In dtTable.Rows
                    materialList.Add(New SummaryMaterialInDocumentMatrixForm_Data With {.MaterialGroupID = row("MaterialGroupID"), .MaterialGroupName = row("MaterialGroupName"),
                        .MaterialDeptID = row("MaterialDeptID"), .MaterialDeptName = row("MaterialDeptName"),
                        .MaterialDisplayData = New MaterialDisplay_Data With {.MaterialData = ToMaterial(row), .TotalDisplayAmount = row("TotalAmount")}})
                Next
                Return True
            Catch ex As Exception
                resultText = ex.Message
                Return False
            End Try
        End Function

        'Each prefinish material of the batch as its standard raw materials times its amount;
        'includeNotPrefinish keeps the batch's other materials as they are, sumByMaterial gives one row a raw material
        Public Function PrefinishDocument_StandardMaterialFromDocumentBatch(ByVal docBatch As DocumentBatch_Data, ByVal includeNotPrefinish As Boolean, ByVal sumByMaterial As Boolean, ByVal listMaterials As List(Of PrefinishStandardMaterial_Data), ByRef resultText As String) As Boolean
            ' Each batch material is looked up as a prefinish: its standard rows give the raw
            ' materials and the amount of each per unit.
            For Each batchMaterial As MaterialDisplay_Data In docBatch.MaterialList
                Dim dtTable As DataTable = objDB.List("SELECT " & MaterialColumns & ", s.Amount FROM prefinish_standard s INNER JOIN materials m ON m.MaterialID=s.MaterialID" &
                    " WHERE s.PrefinishMaterialID=@materialID ORDER BY m.MaterialCode", objCnn, "@materialID", batchMaterial.MaterialData.MaterialID)
                Dim standards As New List(Of PrefinishStandardMaterial_Data)
                For Each row As DataRow In dtTable.Rows
                    standards.Add(New PrefinishStandardMaterial_Data With {.MaterialData = ToMaterial(row), .StandardDisplayAmount = row("Amount")})
                Next
                ' A material without standard rows is kept as itself, with factor 1, only when
                ' includeNotPrefinish is True. Otherwise it adds nothing to the result.
                If standards.Count = 0 And includeNotPrefinish Then
                    standards.Add(New PrefinishStandardMaterial_Data With {.MaterialData = batchMaterial.MaterialData, .StandardDisplayAmount = 1})
                End If
                ' With sumByMaterial, an already listed raw material is found and added to, so
                ' amounts from different prefinishes combine. Otherwise each standard row gets its
                ' own entry. For example, 9104 x2 gives chicken 2.5x2=5 and carrot 1.25x2=2.5, and
                ' 9105 x3 adds chicken 1x3=3, so chicken ends at 8.
                For Each standard As PrefinishStandardMaterial_Data In standards
                    Dim total As PrefinishStandardMaterial_Data = Nothing
                    If sumByMaterial Then
                        total = listMaterials.Find(Function(x) x.MaterialData.MaterialID = standard.MaterialData.MaterialID)
                    End If
                    If total Is Nothing Then
                        total = New PrefinishStandardMaterial_Data With {.MaterialData = standard.MaterialData}
                        listMaterials.Add(total)
                    End If
                    ' A new entry starts at 0, so its first addition sets it. Entries the caller
                    ' already put in listMaterials are matched and added to as well.
                    total.StandardDisplayAmount += standard.StandardDisplayAmount * batchMaterial.TotalDisplayAmount
                Next
            Next
            ' Returns True whenever it gets this far, because query errors are not caught and
            ' reach the caller.
            Return True
        End Function

        ''' <summary>
        ''' Needs the four MaterialColumns in the row. The values are converted implicitly, so a
        ''' NULL in any of them throws.
        ''' </summary>
        Private Function ToMaterial(ByVal row As DataRow) As Material_Data
            Return New Material_Data With {.MaterialID = row("MaterialID"), .MaterialCode = row("MaterialCode"), .MaterialName = row("MaterialName"), .UnitLargeName = row("UnitLargeName")}
        End Function

#End Region

    End Class

End Namespace
