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

  protected void DetailsView1_ItemCommand(object sender, DetailsViewCommandEventArgs e) {
    if (e.CommandName == DataControlCommands.CancelCommandName) {
      Response.Redirect(table.ListActionPath);
    }
  }

  protected void DetailsView1_ItemInserted(object sender, DetailsViewInsertedEventArgs e) {
    if (e.Exception == null || e.ExceptionHandled) {
      Response.Redirect(table.ListActionPath);
    }
  }
</script>
<asp:Content ID="Content1" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <stubs:DynamicDataManager ID="DynamicDataManager1" runat="server" />
  <h2>Add new entry to table <%= table.DisplayName %></h2>
  <asp:ValidationSummary ID="ValidationSummary1" runat="server" HeaderText="List of validation errors" />
  <stubs:DynamicValidator ID="DetailsViewValidator" runat="server" ControlToValidate="DetailsView1" Display="None" />
  <asp:DetailsView ID="DetailsView1" runat="server" DataSourceID="DetailsDataSource" DefaultMode="Insert" AutoGenerateInsertButton="true"
    OnItemCommand="DetailsView1_ItemCommand" OnItemInserted="DetailsView1_ItemInserted" />
  <asp:DynamicLinqDataSource ID="DetailsDataSource" runat="server" EnableInsert="true" />
</asp:Content>
