<%@ Page AutoEventWireup="false" Inherits="_Default" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<title>考生登录</title>
<link rel="stylesheet" href="ks.css" />
<script src="/myActObj.js"></script>
</head>
<body>
<form id="frmlg" runat="server">
<div class="box">
<h1>考生登录</h1>
<p>准考证号：<asp:TextBox ID="txtStuNo" runat="server" /></p>
<p>考生姓名：<asp:TextBox ID="txtStuName" runat="server" /></p>
<input type="hidden" id="hidCName" runat="server" />
<p><asp:ImageButton ID="ibtnLg" runat="server" ImageUrl="images/login.gif" AlternateText="登录" /></p>
</div>
</form>
<script>
document.getElementById('hidCName').value = myActObj.getComputerName();
<%= jsInfo %>
</script>
</body>
</html>
