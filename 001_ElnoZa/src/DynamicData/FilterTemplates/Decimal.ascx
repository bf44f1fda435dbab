<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.Decimal" %>
<asp:TextBox ID="TextBox1" runat="server" />
<asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="TextBox1" ValidationExpression="-?(\d+\.?\d*|\.\d+)" ErrorMessage="Must be a number." />
