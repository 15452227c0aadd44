<%@ Page Language="C#" AutoEventWireup="false" Inherits="multithreaded.DefaultPage" %>
<html>
<head><title>Prime numbers</title></head>
<body>
<form id="Form1" method="post" runat="server">
  <h3><asp:Label id="Label3" runat="server">Find the prime numbers between two whole numbers</asp:Label></h3>
  <p>
    <asp:Label id="Label1" runat="server">Lowest number:</asp:Label>
    <asp:TextBox id="MinValue" runat="server" />
    <asp:RequiredFieldValidator id="RequiredFieldValidator1" runat="server" ControlToValidate="MinValue"
      Display="Dynamic" ErrorMessage="Please enter the lowest number." />
    <asp:RegularExpressionValidator id="RegularExpressionValidator1" runat="server" ControlToValidate="MinValue"
      Display="Dynamic" ValidationExpression="\d{1,9}" ErrorMessage="The lowest number must be a whole number." />
  </p>
  <p>
    <asp:Label id="Label2" runat="server">Highest number:</asp:Label>
    <asp:TextBox id="MaxValue" runat="server" />
    <asp:RequiredFieldValidator id="RequiredFieldValidator2" runat="server" ControlToValidate="MaxValue"
      Display="Dynamic" ErrorMessage="Please enter the highest number." />
    <asp:RegularExpressionValidator id="RegularExpressionValidator2" runat="server" ControlToValidate="MaxValue"
      Display="Dynamic" ValidationExpression="\d{1,9}" ErrorMessage="The highest number must be a whole number." />
  </p>
  <p><asp:CheckBox id="ShowPartial" runat="server" Text="Show the primes found so far" /></p>
  <p><asp:Button id="Button1" runat="server" Text="Find prime numbers" /></p>
</form>
</body>
</html>
