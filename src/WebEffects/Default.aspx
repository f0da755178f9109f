<%@ Page AutoEventWireup="false" Inherits="WebEffects._Default" %>
<html>
<head><title>Web Effects</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h3>Web Effects demo</h3>
<asp:Label id="lblInfo" runat="server" Text="Each demo opens in its own window." /><br />
<asp:Button id="cmdDef1" runat="server" Text="Cursor Effects Demo" />
<asp:Button id="cmdDef2" runat="server" Text="Page Effects Demo" />
</form>
</body>
</html>
