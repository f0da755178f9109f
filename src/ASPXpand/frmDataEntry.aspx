<%@ Page AutoEventWireup="false" Inherits="ASPXpand.frmDataEntry" %>
<html>
<head><title>Data Entry</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="lblMsg" runat="server" Text="Fill in the fields, then press Save. Last name and zip code are required." /><br />
<asp:Label id="lblDE1" runat="server" Text="First name" />
<asp:TextBox id="txtDE1" runat="server" /><br />
<asp:Label id="lblDE2" runat="server" Text="Last name" />
<asp:TextBox id="txtDE2" runat="server" /><br />
<asp:Label id="lblDE3" runat="server" Text="Phone" />
<asp:TextBox id="txtDE3" runat="server" /><br />
<asp:Label id="lblDE4" runat="server" Text="Date of birth" />
<asp:TextBox id="txtDE4" runat="server" /><br />
<asp:Label id="lblDE5" runat="server" Text="Address" />
<asp:TextBox id="txtDE5" runat="server" /><br />
<asp:Label id="lblDE6" runat="server" Text="City" />
<asp:TextBox id="txtDE6" runat="server" />
<asp:Label id="lblDE7" runat="server" Text="State" />
<asp:DropDownList id="cmbDE1" runat="server" /><br />
<asp:Label id="lblDE8" runat="server" Text="Zip code" />
<asp:TextBox id="txtDE7" runat="server" /><br />
<asp:Label id="lblDE9" runat="server" Text="Country" />
<asp:TextBox id="txtDE8" runat="server" />
<asp:DropDownList id="cmbDE2" runat="server" /><br />
<asp:Button id="cmdDE1" runat="server" Text="Save" />
<asp:Button id="cmdDE2" runat="server" Text="Cancel" />
<asp:Button id="cmdDemo" runat="server" Text="Show Code" />
</form>
</body>
</html>
