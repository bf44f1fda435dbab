<%@ Page Language="C#" MasterPageFile="~/Site.master" Inherits="ElnoZa.Products.Current" Title="Products on sale" %>
<%@ Register TagPrefix="stubs" Namespace="Stubs" Assembly="Stubs" %>

<asp:Content ID="Content1" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:DynamicDataManager ID="DynamicDataManager1" runat="server" />
  <asp:ScriptManagerProxy ID="ScriptManagerProxy1" runat="server" />

  <h2>Products on sale</h2>

  <p>Color: <asp:DynamicFilterControl ID="DynamicFilterControl1" runat="server" DataSourceID="GridDataSource" DataField="Color" /></p>

  <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
  <stubs:DynamicValidator ID="GridViewValidator" runat="server" ControlToValidate="GridView1" Display="None" />

  <asp:GridView ID="GridView1" runat="server" DataSourceID="GridDataSource" AllowPaging="true" AllowSorting="true"
    EmptyDataText="No products match." />

  <asp:DynamicLinqDataSource ID="GridDataSource" runat="server" ContextTypeName="ElnoZa.BusinessObjects.ElnoZaDataContext"
    TableName="Products" Where="SellEndDate == null" />
</asp:Content>
