<%@ Page AutoEventWireup="false" Inherits="ASPXpand.frmNonVisFunc" %>
<html>
<head><title>Non-Visual Functions</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="lblNVF1" runat="server" Text="Start the timer: the form resubmits itself each second and counts." /><br />
<asp:Label id="lblNVF2" runat="server" Text="Count" />
<asp:TextBox id="txtNVF1" runat="server" /><br />
<asp:Button id="cmdNVF1" runat="server" Text="Start Timer" />
<asp:Button id="cmdNVF2" runat="server" Text="Close" />
<asp:Button id="cmdDemo" runat="server" Text="Show Code" />
</form>
</body>
</html>
