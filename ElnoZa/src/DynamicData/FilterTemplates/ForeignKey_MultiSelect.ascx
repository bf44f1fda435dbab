<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.ForeignKey_MultiSelect" %>
<asp:ListBox ID="ListBox1" runat="server" SelectionMode="Multiple" AutoPostBack="true" />
