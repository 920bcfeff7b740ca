<%@ Page AutoEventWireup="false" Inherits="myCPanel_lib_exit" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<title>退出登录</title>
</head>
<body>
<form id="form1" runat="server"></form>
<script>
<%= megInfo %>
</script>
</body>
</html>
