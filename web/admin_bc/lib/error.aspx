<%@ Page AutoEventWireup="false" Inherits="admin_cs_error" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<title>错误</title>
<link rel="stylesheet" href="../admin.css" />
</head>
<body>
<form id="form1" runat="server">
<h1>请求错误</h1>
<p>请求的参数不正确，请返回后重试。</p>
</form>
</body>
</html>
