<%@ Page AutoEventWireup="false" Inherits="CustomerAdd.CustomerAddWebForm" %>
<html>
<head><title>Customer Add</title></head>
<body>
    <form id="Form1" method="post" runat="server">
        <asp:Label id="Label1" runat="server">Customer Name</asp:Label>
        <asp:TextBox id="Name" runat="server" />
        <asp:Button id="CustomerAdd" runat="server" Text="Add Customer" />
        <p><asp:Label id="Label2" runat="server">Response</asp:Label></p>
        <asp:Label id="XMLResponse" runat="server" />
    </form>
</body>
</html>
