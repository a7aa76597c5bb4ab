Partial Public Class Report_CRReportSummaryPrepareDocumentFormMaterials
    
    '''<summary>
    '''ReportData control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ReportData As Global.System.Web.UI.WebControls.Label
End Class
