<%@ Page AutoEventWireup="false" Inherits="admin_bc_ksMeg_setup" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
<meta charset="utf-8" />
<title>系统设置</title>
<link rel="stylesheet" href="../admin.css" />
</head>
<body>
<form id="form1" runat="server">
<h1>系统设置</h1>
<table class="form">
<tr><td>FTP 服务器：</td><td><asp:TextBox ID="txtFtpIP" runat="server" /></td></tr>
<tr><td>FTP 端口：</td><td><asp:TextBox ID="txtFtpPort" runat="server" /></td></tr>
<tr><td>FTP 用户名：</td><td><asp:TextBox ID="txtFtpUid" runat="server" /></td></tr>
<tr><td>FTP 密码：</td><td><asp:TextBox ID="txtFtpPwd" runat="server" /></td></tr>
<tr><td>管理密码：</td><td><asp:TextBox ID="txtWebLoginPwd" runat="server" /></td></tr>
<tr><td></td><td><asp:CheckBox ID="chkBindIP" runat="server" Text="考生首次登录时自动绑定IP" /></td></tr>
<tr><td>考试说明：</td><td><asp:TextBox ID="txtKssm" runat="server" TextMode="MultiLine" Rows="6" Columns="60" /></td></tr>
<tr><td></td><td><asp:Button ID="Button1" runat="server" Text="保存" /></td></tr>
</table>
</form>
<script>
<%= megInfo %>
</script>
</body>
</html>
