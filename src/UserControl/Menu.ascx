<%@ Control AutoEventWireup="false" Inherits="UserControl_Menu" %>
<div class="menu"><a href="PackingManagementSummary.aspx">Packing Management Summary</a></div>
