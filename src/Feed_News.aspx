<%@ Page Language="C#" AutoEventWireup="false" Inherits="Feed_News" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>News</title></head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="ScriptManager1" runat="server" />
<asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
  <h2><asp:Label ID="Label1" runat="server" Text="News" /></h2>
  <asp:Label ID="lbCreate" runat="server" />
  Section <asp:DropDownList ID="ddlSection" runat="server" AutoPostBack="true" />
  Category <asp:DropDownList ID="ddlCategory" runat="server" AutoPostBack="true" />
  State <asp:DropDownList ID="ddlActivated" runat="server" AutoPostBack="true">
    <asp:ListItem Value="-1" Text="All" />
    <asp:ListItem Value="1" Text="Enabled" />
    <asp:ListItem Value="0" Text="Disabled" />
  </asp:DropDownList>
  <asp:GridView ID="gvResult" runat="server" AutoGenerateColumns="false" AllowPaging="true" DataKeyNames="NewsID" EmptyDataText="No Data.">
    <Columns>
      <asp:BoundField HeaderText="Title" DataField="Title" />
      <asp:BoundField HeaderText="Section" DataField="SectionTitle" />
      <asp:BoundField HeaderText="Category" DataField="CategoryTitle" />
      <asp:TemplateField HeaderText="End date"><ItemTemplate>
        <asp:Label ID="finishpublished" runat="server" Text='<%# Eval("finishpublished", "{0:yyyy-MM-dd}") %>' />
      </ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="Inserted by"><ItemTemplate><asp:Label ID="InsertBy" runat="server" /></ItemTemplate></asp:TemplateField>
      <asp:TemplateField HeaderText="State"><ItemTemplate>
        <asp:Label ID="StatusView" runat="server" />
        <asp:Label ID="publishID" runat="server" Visible="false" />
      </ItemTemplate></asp:TemplateField>
      <asp:TemplateField><ItemTemplate>
        <asp:LinkButton ID="lnkpublish" runat="server" CommandName="CheckStatus" />
        <asp:LinkButton ID="lnkDeleted" runat="server" CommandName="Deleted" Text="Delete" />
      </ItemTemplate></asp:TemplateField>
    </Columns>
  </asp:GridView>
</ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
