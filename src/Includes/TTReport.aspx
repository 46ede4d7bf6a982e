<%@ Page Inherits="WELNONO.TTReport" %>
<html>
<head><title>WELNONO - Report</title></head>
<body>
<form id="Form1" runat="server">
  <h3><asp:Label ID="LBLTitle" runat="server" /></h3>
  <asp:GridView ID="GRDReport" runat="server" />
</form>
</body>
</html>
