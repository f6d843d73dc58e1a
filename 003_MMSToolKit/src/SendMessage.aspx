<%@ Page Language="C#" AutoEventWireup="false" Inherits="MMSToolKit.WebForm1" %>
<html>
<head><title>Send MMS over MM1</title></head>
<body>
<form id="Form1" runat="server">
<p>Device: <asp:DropDownList id="cbDevice" runat="server" /> PIN: <asp:TextBox id="txtPin" runat="server" TextMode="Password" /></p>
<p>Country: <asp:DropDownList id="cbCountries" runat="server" AutoPostBack="true" />
Provider: <asp:DropDownList id="cbProviders" runat="server" /></p>
<p>To: <asp:TextBox id="txtTo" runat="server" /> From: <asp:TextBox id="txtFrom" runat="server" /></p>
<p>Subject: <asp:TextBox id="txtSubject" runat="server" /></p>
<p>Message:<br /><asp:TextBox id="txtMessage" runat="server" TextMode="MultiLine" /></p>
<p>Image: <asp:DropDownList id="cbImage" runat="server">
<asp:ListItem Value="1">img1.gif</asp:ListItem><asp:ListItem Value="2">img2.gif</asp:ListItem>
<asp:ListItem Value="3">img3.gif</asp:ListItem><asp:ListItem Value="4">img4.gif</asp:ListItem>
</asp:DropDownList></p>
<p><asp:Button id="btnSend" runat="server" Text="Send" /></p>
<p>Result: <asp:TextBox id="txtResults" runat="server" ReadOnly="true" Width="400" /></p>
</form>
</body>
</html>
