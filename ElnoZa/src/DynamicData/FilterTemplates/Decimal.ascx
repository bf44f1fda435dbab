<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.Decimal" %>
<asp:TextBox ID="TextBox1" runat="server" />
