<%@ Page AutoEventWireup="false" Inherits="Inventory_PackingManagementSummary" %>
<%@ Register Src="~/UserControl/Menu.ascx" TagName="Menu" TagPrefix="uc1" %>
<%@ Register Src="~/UserControl/Footer.ascx" TagName="Footer" TagPrefix="uc1" %>
<!DOCTYPE html>
<html>
<head>
    <title>Packing Management Summary</title>
    <style>
        body { font-family: sans-serif; font-size: 13px; }
        table.adminlist { width: 100%; border-collapse: collapse; }
        table.adminlist th { background: #ddd; }
        table.adminlist td, table.adminlist th { border: 1px solid #ccc; padding: 3px; }
        tr.row1 { background: #f4f4f4; }
    </style>
</head>
<body>
    <form id="form1" runat="server">
        <uc1:Menu ID="menu" runat="server" />
        <h2><asp:Label ID="lt" runat="server" /></h2>
        <div>
            <button id="btnCreateDocument" runat="server" style="display: none"></button>
            <button id="btnSeachDocument" runat="server" style="display: none"></button>
            <button id="btnSearchRequestDocument" runat="server" style="display: none"></button>
            <button id="btnSave" runat="server" style="display: none"></button>
            <button id="btnTemplate" runat="server" style="display: none"></button>
            <button id="btnAppove" runat="server" style="display: none"></button>
            <button id="btnCancelDocment" runat="server" style="display: none"></button>
            <button id="btnPrint" runat="server"></button>
            <button id="btnExportToCSV" runat="server"></button>
        </div>
        <asp:HiddenField ID="hdfDocumentID" runat="server" />
        <asp:HiddenField ID="hdfDocumentShopID" runat="server" />
        <table>
            <tr>
                <td colspan="3"><b><asp:Label ID="lbDocumentName" runat="server" /></b></td>
            </tr>
            <tr>
                <td><asp:Label ID="lb8" runat="server" /></td>
                <td><asp:DropDownList ID="ddlDocumentStatus" runat="server" /></td>
                <td><button id="btnSearchBatch" runat="server"></button></td>
            </tr>
            <tr>
                <td><asp:Label ID="lb3" runat="server" /></td>
                <td colspan="2">
                    <asp:DropDownList ID="RdoDocs_DdlDay" runat="server" />
                    <asp:DropDownList ID="RdoDocs_DdlMonth" runat="server" />
                    <asp:DropDownList ID="RdoDocs_DdlYear" runat="server" />
                </td>
            </tr>
            <tr>
                <td><asp:Label ID="lb4" runat="server" /></td>
                <td colspan="2">
                    <asp:DropDownList ID="RdoDues_DdlDay" runat="server" />
                    <asp:DropDownList ID="RdoDues_DdlMonth" runat="server" />
                    <asp:DropDownList ID="RdoDues_DdlYear" runat="server" />
                </td>
            </tr>
        </table>
        <h3><asp:Label ID="lb6" runat="server" /></h3>
        <table class="adminlist">
            <thead>
                <tr>
                    <th style="width: 5%">#</th>
                    <th style="width: 5%"><span id="chk1" runat="server"></span></th>
                    <th><asp:Label ID="lh1" runat="server" /></th>
                    <th><asp:Label ID="lh2" runat="server" /></th>
                    <th><asp:Label ID="lh3" runat="server" /></th>
                    <th><asp:Label ID="lh4" runat="server" /></th>
                    <th><asp:Label ID="lh5" runat="server" /></th>
                    <th></th>
                </tr>
            </thead>
            <tbody>
                <asp:Label ID="TRRequestDocument" runat="server" />
            </tbody>
        </table>
        <p>
            <button id="btnShowReport" runat="server"></button>
            <button id="btnShowReportSummaryPrefinish" runat="server">Summary by Prefinish</button>
            <button id="btnPrintSummaryByPrefinish" runat="server">Print Summary by Prefinish</button>
            <asp:Label ID="resultRecord" runat="server" />
        </p>
        <h3><asp:Label ID="lb7" runat="server" /></h3>
        <div style="display: none">
            <asp:Label ID="lh6" runat="server" /><asp:Label ID="lh7" runat="server" /><asp:Label ID="lh8" runat="server" />
            <asp:Label ID="lh9" runat="server" /><asp:Label ID="lh10" runat="server" /><asp:Label ID="lh11" runat="server" />
        </div>
        <p><asp:Label ID="lM1" runat="server" /><br /><asp:Label ID="lM2" runat="server" /></p>
        <asp:Label ID="TRMatrixData" runat="server" />
        <asp:Label ID="msgResponse" runat="server" />
        <uc1:Footer ID="Footer1" runat="server" />
    </form>
    <script>
        document.addEventListener('change', function (e) {
            if (e.target.className !== 'chks_11') return;
            document.querySelectorAll('.chks_12').forEach(function (box) { box.checked = e.target.checked; });
        });
    </script>
</body>
</html>
