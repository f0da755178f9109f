<%@ Page AutoEventWireup="false" Inherits="ASPXpand.frmChild" %>
<html>
<head><title>Child Window</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Button id="cmdChild1" runat="server" Text="Close" />
<asp:Button id="cmdChild2" runat="server" Text="Close with a message" />
<asp:Button id="cmdChild3" runat="server" Text="Close and change the opener" />
</form>
</body>
</html>
