Namespace POSInventoryPOROModule

    Public Class Material_Data
        Public MaterialID As Integer
        Public MaterialCode As String = ""
        Public MaterialName As String = ""
        Public UnitLargeName As String = ""
    End Class

    Public Class MaterialDisplay_Data
        ''' <summary>
        ''' A fresh instance already holds an empty Material_Data, and the loaders replace it with a
        ''' material built from a query row.
        ''' </summary>
        Public MaterialData As New Material_Data
        ''' <summary>
        ''' The amount of the material in one batch, or its sum over several batches in the summary.
        ''' </summary>
        Public TotalDisplayAmount As Decimal
    End Class

    Public Class DocumentBatch_Data
        Public DocumentBatchID As Integer
        Public DocumentShopID As Integer
        ''' <summary>
        ''' Stays -1 on the empty batch that Batch_SearchWorkingBatchForThisStaff returns when
        ''' nothing is found. A loaded batch gets its stored status.
        ''' </summary>
        Public BatchStatus As Integer = -1
        Public MaterialList As New List(Of MaterialDisplay_Data)
    End Class

    Public Class RequestAndPrepareBatch_Data
        Public RequestBatchData As New DocumentBatch_Data
    End Class

    Public Class SearchDocumentBatchResult_Data
        Public DocumentBatchID As Integer
        Public DocumentShopID As Integer
        Public BatchNumber As String = ""
        ''' <summary>
        ''' Both dates are held as yyyy-MM-dd text, and BatchDeliveryDate is empty when the stored
        ''' date is NULL.
        ''' </summary>
        Public BatchDate As String = ""
        Public BatchStatus As Integer
        Public BatchDeliveryDate As String = ""
        Public BatchNote As String = ""
    End Class

    Public Class ListInventory_Data
    End Class

    Public Class SummaryMaterialInDocumentMatrixForm_Data
        Public MaterialGroupID As Integer
        Public MaterialGroupName As String = ""
        Public MaterialDeptID As Integer
        Public MaterialDeptName As String = ""
        Public MaterialDisplayData As New MaterialDisplay_Data
    End Class

    Public Class PrefinishStandardMaterial_Data
        Public MaterialData As New Material_Data
        ''' <summary>
        ''' The standard amount times the batch amount, summed over prefinishes when sumByMaterial
        ''' is asked for.
        ''' </summary>
        Public StandardDisplayAmount As Decimal
    End Class

End Namespace
