<%@ Page Language="C#" AutoEventWireup="false" Inherits="multithreaded.results1" %>
<html>
<head><title>Prime numbers</title></head>
<body>
<form id="Form1" method="post" runat="server">
  <h3><asp:Label id="Label1" runat="server" /></h3>
  <asp:Xml id="xml" runat="server" />
</form>
</body>
</html>
