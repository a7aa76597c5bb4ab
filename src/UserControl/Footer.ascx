<%@ Control AutoEventWireup="false" Inherits="UserControl_Footer" %>
<div class="footer">Inventory back office</div>
