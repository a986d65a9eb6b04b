<%@ Page Theme="Default" %>
<%@ Register TagPrefix="yy" Namespace="YYControls" Assembly="App" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Items</title>
</head>
<body>
    <form id="form1" runat="server">
        <yy:SmartGridView ID="ItemsGrid" runat="server" DataSourceID="ItemsSource"
            AllowPaging="true" PageSize="3" SelectedIndex="0" />
        <asp:XmlDataSource ID="ItemsSource" runat="server" DataFile="~/App_Data/Items.xml" />
    </form>
</body>
</html>
