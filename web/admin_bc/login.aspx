<%@ Page AutoEventWireup="false" Inherits="admin_bc_login" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<title>管理员登录</title>
<link rel="stylesheet" href="admin.css" />
</head>
<body>
<form id="form1" runat="server">
<h1>在线考试系统 管理员登录</h1>
<table class="form">
<tr><td>管理密码：</td><td><asp:TextBox ID="txtAdminPwd" runat="server" TextMode="Password" /></td></tr>
<tr><td>验证码：</td><td><asp:TextBox ID="txtCheckcodes" runat="server" Width="60" />
<img src="checkcode.aspx" alt="验证码" title="看不清，换一张" onclick="this.src = 'checkcode.aspx?' + Math.random();" /></td></tr>
<tr><td></td><td><asp:Button ID="Button1" runat="server" Text="登录" /></td></tr>
</table>
</form>
<script>
<%= megInfo %>
</script>
</body>
</html>
