<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="PortalLogin.aspx.vb" Inherits="PP_PortalLogin" %>
<!DOCTYPE html>
<html>
<head><title>Portal Login</title></head>
<body>
    <form id="frmLogin" runat="server">
        Login ID <asp:TextBox ID="txtLoginId" runat="server" />
        Password <asp:TextBox ID="txtPassword" runat="server" TextMode="Password" />
        <asp:Button ID="btnLogin" runat="server" Text="Login" />
        <asp:Label ID="lblMessage" runat="server" />
    </form>
</body>
</html>
