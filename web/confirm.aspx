<%@ Page AutoEventWireup="false" Inherits="confirm" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<title>确认考生信息</title>
<link rel="stylesheet" href="ks.css" />
<script src="/myActObj.js"></script>
</head>
<body>
<form id="frdmCfm" runat="server">
<div class="box">
<h1>确认考生信息</h1>
<p><asp:Image ID="imgPhoto" runat="server" Width="120" Height="150" AlternateText="照片" /></p>
<p>准考证号：<asp:Label ID="labStuKsNo" runat="server" /></p>
<p>考生姓名：<asp:Label ID="labStuName" runat="server" /></p>
<p>考试科目：<asp:Label ID="labKsKm" runat="server" /></p>
<p>考试时间：<asp:Label ID="labKsTime" runat="server" /></p>
<p><asp:ImageButton ID="ibtnCfm" runat="server" ImageUrl="images/confirm.gif" AlternateText="确认" />
<asp:ImageButton ID="ibtnRef" runat="server" ImageUrl="images/return.gif" AlternateText="返回" /></p>
</div>
</form>
<script>
var scInfo = '<%= scInfo %>', stInfo = '<%= stInfo %>';
<%= ftpInfo %>;
if (scInfo != '') {
  var sc = scInfo.split('|');
  for (var i = 0; i < sc.length; i++) myActObj.downFtpDir(sc[i], stInfo);
}
<%= jsInfo %>
</script>
</body>
</html>
