<%@ Page Language="C#" MasterPageFile="~/Site.master" %>
<%@ Import Namespace="System.Web.DynamicData" %>
<%@ Register TagPrefix="stubs" Namespace="Stubs" Assembly="Stubs" %>
<script runat="server">
  protected MetaTable table;

  protected void Page_Init(object sender, EventArgs e) {
    DynamicDataManager1.RegisterControl(GridView1);
  }

  protected void Page_Load(object sender, EventArgs e) {
    table = GridDataSource.GetTable();
    Title = table.DisplayName;
    InsertHyperLink.NavigateUrl = table.GetActionPath(PageAction.Insert);
  }

  // The rows whose foreign keys equal the query string's values, as a children link gives them
  // (the filters read their own values from it, e.g. Name=Mountain for part of a name).
  protected void GridDataSource_Selecting(object sender, LinqDataSourceSelectEventArgs e) {
    foreach (MetaColumn column in table.Columns) {
      if (column.IsForeignKeyComponent && Request.QueryString[column.Name] != null) {
        e.WhereParameters[column.Name] = Request.QueryString[column.Name];
      }
    }
  }
</script>
<asp:Content ID="Content1" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <stubs:DynamicDataManager ID="DynamicDataManager1" runat="server" />
  <h2><%= table.DisplayName %></h2>
  <asp:DynamicFilterRepeater ID="FilterRepeater" runat="server" DataSourceID="GridDataSource">
    <ItemTemplate>
      <%# ((MetaColumn)Container.DataItem).DisplayName %>
      <asp:DynamicFilterControl ID="DynamicFilter" runat="server" />
      <br />
    </ItemTemplate>
    <FooterTemplate>
      <asp:Button ID="FilterButton" runat="server" Text="Apply filter" />
    </FooterTemplate>
  </asp:DynamicFilterRepeater>
  <asp:GridView ID="GridView1" runat="server" DataSourceID="GridDataSource" AllowPaging="true" AllowSorting="true" PageSize="10">
    <Columns>
      <asp:TemplateField>
        <ItemTemplate>
          <asp:HyperLink ID="DetailsHyperLink" runat="server" NavigateUrl='<%# table.GetActionPath(PageAction.Details, GetDataItem()) %>' Text="Details" />
          <asp:HyperLink ID="EditHyperLink" runat="server" NavigateUrl='<%# table.GetActionPath(PageAction.Edit, GetDataItem()) %>' Text="Edit" />
        </ItemTemplate>
      </asp:TemplateField>
    </Columns>
  </asp:GridView>
  <asp:DynamicLinqDataSource ID="GridDataSource" runat="server" OnSelecting="GridDataSource_Selecting" />
  <p><asp:HyperLink ID="InsertHyperLink" runat="server" Text="Insert new item" /></p>
</asp:Content>
