<%@ Page AutoEventWireup="false" Inherits="ASPXpand._Default" %>
<html>
<head><title>ASPXpand</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h3>ASPXpand demo</h3>
<asp:Button id="cmdDef1" runat="server" Text="Data Entry Demo" />
<asp:Button id="cmdDef2" runat="server" Text="Visual Functions Demo" />
<asp:Button id="cmdDef3" runat="server" Text="Non-Visual Functions Demo" />
</form>
</body>
</html>
