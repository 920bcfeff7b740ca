<%@ Page AutoEventWireup="false" Inherits="admin_bc_top" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<link rel="stylesheet" href="admin.css" />
</head>
<body style="background: #2a5d8f">
<form id="form1" runat="server">
<h1 style="color: #fff; margin: 4px">在线考试系统 管理</h1>
</form>
</body>
</html>
