<%@ Page AutoEventWireup="false" Inherits="Report_CRReportSummaryPrepareDocumentFormMaterials" %>
<!DOCTYPE html>
<html>
<head>
    <title>Summary of Materials</title>
    <style>
        body { font-family: sans-serif; font-size: 13px; }
        table { width: 100%; border-collapse: collapse; }
        td, th { border: 1px solid #999; padding: 3px; }
    </style>
</head>
<body>
    <asp:Label ID="ReportData" runat="server" />
</body>
</html>
