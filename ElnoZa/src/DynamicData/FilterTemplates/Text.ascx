<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.Text" %>
<asp:TextBox ID="TextBox1" runat="server" />
