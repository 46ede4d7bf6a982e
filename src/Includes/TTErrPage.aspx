<%@ Page Inherits="WELNONO.TTErrPage" %>
<html>
<head><title>WELNONO - Error</title></head>
<body>
<form id="Form1" runat="server">
  <h3>The action could not be completed</h3>
  <asp:Label ID="LBLErrMsg" runat="server" ForeColor="Red" />
  <p><a href="/UI_login.aspx">Back to the menu</a></p>
</form>
</body>
</html>
