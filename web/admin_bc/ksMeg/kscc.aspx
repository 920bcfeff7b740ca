<%@ Page AutoEventWireup="false" Inherits="admin_bc_ksMeg_kscc" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
<meta charset="utf-8" />
<title>修改场次</title>
<link rel="stylesheet" href="../admin.css" />
</head>
<body>
<form id="form1" runat="server">
<h1>修改场次</h1>
<table class="form">
<tr><td>场次：</td><td><asp:TextBox ID="txtKsccName" runat="server" ReadOnly="true" /></td></tr>
<tr><td>科目：</td><td><asp:TextBox ID="txtKcName" runat="server" ReadOnly="true" /></td></tr>
<tr><td>试卷：</td><td><asp:TextBox ID="txtKsjName" runat="server" ReadOnly="true" /></td></tr>
<tr><td>试卷性质：</td><td><asp:DropDownList ID="drpKsjXz" runat="server" Enabled="false">
<asp:ListItem>正考</asp:ListItem><asp:ListItem>补考</asp:ListItem></asp:DropDownList></td></tr>
<tr><td>开考时间：</td><td><asp:TextBox ID="txtBeginTime" runat="server" />
<asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtBeginTime" ErrorMessage="请填写开考时间" />
<asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="txtBeginTime"
 ValidationExpression="\d{4}[-/]\d{1,2}[-/]\d{1,2}( \d{1,2}:\d{1,2}(:\d{1,2})?)?" ErrorMessage="格式如 2026/12/16 9:00:00" /></td></tr>
<tr><td>时长(分钟)：</td><td><asp:TextBox ID="txtMinutes" runat="server" />
<asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtMinutes" ErrorMessage="请填写时长" />
<asp:CompareValidator ID="CompareValidator2" runat="server" ControlToValidate="txtMinutes" Operator="DataTypeCheck" Type="Integer" ErrorMessage="请填写整数" /></td></tr>
<tr><td></td><td><asp:Button ID="Button1" runat="server" Text="保存" /> <a href="ksccList.aspx">返回</a></td></tr>
</table>
</form>
<script>
<%= megInfo %>
</script>
</body>
</html>
