<%@ Page Language="C#" MasterPageFile="~/Site.master" Inherits="ElnoZa.Products.Search" Title="Search products" %>
<%@ Register TagPrefix="stubs" Namespace="Stubs" Assembly="Stubs" %>

<asp:Content ID="Content1" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:DynamicDataManager ID="DynamicDataManager1" runat="server" />
  <asp:ScriptManagerProxy ID="ScriptManagerProxy1" runat="server" />

  <h2>Search products</h2>

  <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
  <stubs:DynamicValidator ID="GridViewValidator" runat="server" ControlToValidate="GridView1" Display="None" />

  <asp:DynamicFilterForm ID="DynamicFilterForm1" runat="server" DataSourceID="GridDataSource">
    <FilterTemplate>
      <table>
        <tr><td>Name contains</td><td><asp:DynamicFilterControl ID="NameFilter" runat="server" DataField="Name" /></td></tr>
        <tr><td>List price from / to</td><td><asp:DynamicFilterControl ID="ListPriceFilter" runat="server" DataField="ListPrice" /></td></tr>
        <tr><td>Category</td><td><asp:DynamicFilterControl ID="ProductCategoryFilter" runat="server" DataField="ProductCategory" /></td></tr>
        <tr><td>Models</td><td><asp:DynamicFilterControl ID="ProductModelFilter" runat="server" DataField="ProductModel" /></td></tr>
        <tr><td>Sell start from / to</td><td><asp:DynamicFilterControl ID="SellStartDateFilter" runat="server" DataField="SellStartDate" /></td></tr>
      </table>
      <asp:Button ID="SearchButton" runat="server" Text="Search" CommandName="Search" />
    </FilterTemplate>
  </asp:DynamicFilterForm>

  <asp:GridView ID="GridView1" runat="server" DataSourceID="GridDataSource" AllowPaging="true" AllowSorting="true"
    AutoGenerateColumns="false" EmptyDataText="No products match.">
    <Columns>
      <stubs:DynamicField DataField="Name" />
      <stubs:DynamicField DataField="Color" />
      <stubs:DynamicField DataField="ListPrice" />
      <stubs:DynamicField DataField="SellStartDate" />
      <stubs:DynamicField DataField="ProductCategory" />
      <stubs:DynamicField DataField="ProductModel" />
    </Columns>
  </asp:GridView>

  <asp:DynamicLinqDataSource ID="GridDataSource" runat="server" ContextTypeName="ElnoZa.BusinessObjects.ElnoZaDataContext"
    TableName="Products" OnSelecting="GridDataSource_Selecting" OnSelected="GridDataSource_Selected" />
</asp:Content>
