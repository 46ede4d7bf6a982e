<%@ Page Inherits="WELNONO.UI_login" EnableEventValidation="false" %>
<html>
<head><title>WELNONO - Sign in</title></head>
<body>
<form id="Form1" runat="server">
  <h3>WELNONO</h3>
  <asp:Panel ID="pnlLogin" runat="server">
    <table>
      <tr><td><asp:Label ID="LBLUsrId" runat="server" Text="User Id" /></td>
          <td><asp:TextBox ID="TXTUsrId" runat="server" /></td></tr>
      <tr><td></td><td><asp:Button ID="BTNLogin" runat="server" Text="Sign in" /></td></tr>
    </table>
  </asp:Panel>
  <asp:Label ID="LBLMsg" runat="server" ForeColor="Red" />
  <asp:Panel ID="pnlMenu" runat="server" Visible="false">
    <asp:Label ID="LBLWelcome" runat="server" />
    <asp:Literal ID="LITMenu" runat="server" />
    <asp:Button ID="BTNLogout" runat="server" Text="Sign out" />
  </asp:Panel>
</form>
</body>
</html>
