<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="portalprintpreview.aspx.vb" Inherits="PP_PortalPrintPreview" %>
<!DOCTYPE html>
<html>
<head><title>Appointment Slip</title></head>
<body>
    <form id="frmPrintPreview" runat="server">
        <span id="spTitle" runat="server">Appointment Slip</span>
        <asp:GridView ID="grdList" runat="server" />
        <div id="PrintAreaDiv" runat="server"></div>
    </form>
</body>
</html>
