<%@ Page AutoEventWireup="false" Inherits="showCzt" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<title>操作题</title>
<link rel="stylesheet" href="ks.css" />
</head>
<body>
<div class="cls"><asp:Literal ID="lit1" runat="server" /></div>
</body>
</html>
