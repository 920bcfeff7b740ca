<%@ Page AutoEventWireup="false" Inherits="rigAnswer" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
<meta charset="utf-8" />
<title>答案与成绩</title>
<link rel="stylesheet" href="ks.css" />
<script src="/myActObj.js"></script>
<script src="ks.js"></script>
</head>
<body>
<form id="frmMain" runat="server">
<div id="top">
<asp:Literal ID="litKcName" runat="server" /> · <asp:Literal ID="litKsjName" runat="server" /><br />
准考证号：<asp:Literal ID="litStuKsNo" runat="server" />　姓名：<asp:Literal ID="litStuName" runat="server" /><br />
总分：<b><asp:Literal ID="litScore" runat="server" /></b>
</div>
<div id="left"><asp:Literal ID="litLeft" runat="server" /></div>
<div id="right"><asp:Literal ID="litRight" runat="server" /></div>
</form>
<script>
var stInfo = '<%= stInfo %>', ksInfo = '<%= ksInfo %>';
<%= jsInfo %>
</script>
</body>
</html>
