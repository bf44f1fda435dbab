<%@ Control Language="C#" Inherits="ElnoZa.DynamicData.FilterTemplates.Integer" %>
<asp:TextBox ID="TextBox1" runat="server" />
<asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="TextBox1" ValidationExpression="-?\d+" ErrorMessage="Must be a whole number." />
