<%@ Page Language="C#" MasterPageFile="~/Site.master" Inherits="ElnoZa.Edit" %>
<%@ Register TagPrefix="stubs" Namespace="Stubs" Assembly="Stubs" %>
<asp:Content ID="Content1" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:ScriptManagerProxy ID="ScriptManagerProxy1" runat="server" />
  <h2>Edit entry from table <%= table.DisplayName %></h2>
  <asp:UpdatePanel ID="UpdatePanel1" runat="server">
    <ContentTemplate>
      <asp:ValidationSummary ID="ValidationSummary1" runat="server" HeaderText="List of validation errors" />
      <stubs:DynamicValidator ID="DetailsViewValidator" runat="server" ControlToValidate="DetailsView1" Display="None" />
      <asp:DetailsView ID="DetailsView1" runat="server" DataSourceID="DetailsDataSource" DefaultMode="Edit" AutoGenerateEditButton="true"
        OnItemCommand="DetailsView1_ItemCommand" OnItemUpdated="DetailsView1_ItemUpdated" />
      <asp:DynamicLinqDataSource ID="DetailsDataSource" runat="server" EnableUpdate="true">
        <WhereParameters>
          <stubs:DynamicQueryStringParameter />
        </WhereParameters>
      </asp:DynamicLinqDataSource>
    </ContentTemplate>
  </asp:UpdatePanel>
  <%-- After UpdatePanel1, which creates its template (the data source with it) in its own Init. --%>
  <stubs:DynamicDataManager ID="DynamicDataManager1" runat="server" />
</asp:Content>
