<%@ Page Language="C#" MasterPageFile="~/Site.master" %>
<%@ Import Namespace="System.Web.DynamicData" %>
<%@ Register TagPrefix="stubs" Namespace="Stubs" Assembly="Stubs" %>
<script runat="server">
  protected MetaTable table;

  protected void Page_Init(object sender, EventArgs e) {
    DynamicDataManager1.RegisterControl(DetailsView1);
  }

  protected void Page_Load(object sender, EventArgs e) {
    table = DetailsDataSource.GetTable();
    Title = table.DisplayName;
  }
</script>
<asp:Content ID="Content1" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <stubs:DynamicDataManager ID="DynamicDataManager1" runat="server" />
  <h2>Entry from table <%= table.DisplayName %></h2>
  <asp:DetailsView ID="DetailsView1" runat="server" DataSourceID="DetailsDataSource">
    <Fields>
      <asp:TemplateField>
        <ItemTemplate>
          <asp:HyperLink ID="EditHyperLink" runat="server" NavigateUrl='<%# table.GetActionPath(PageAction.Edit, GetDataItem()) %>' Text="Edit" />
        </ItemTemplate>
      </asp:TemplateField>
    </Fields>
  </asp:DetailsView>
  <asp:DynamicLinqDataSource ID="DetailsDataSource" runat="server">
    <WhereParameters>
      <stubs:DynamicQueryStringParameter />
    </WhereParameters>
  </asp:DynamicLinqDataSource>
  <p><a href="<%= table.ListActionPath %>">Show all items</a></p>
</asp:Content>
