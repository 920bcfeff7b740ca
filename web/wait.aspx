<%@ Page AutoEventWireup="false" Inherits="wait" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<title>考试说明</title>
<link rel="stylesheet" href="ks.css" />
<script src="ks.js"></script>
</head>
<body>
<form id="frmStart" runat="server">
<div class="box">
<h1>考试说明</h1>
<p><%= ksSmInfo %></p>
<p>开考时间：<%= stInfo %>　<span id="cd"></span></p>
<p><asp:ImageButton ID="ibtnStart" runat="server" ImageUrl="images/start.gif" AlternateText="开始考试" /></p>
</div>
</form>
<script>
countdown('cd', '<%= fnowInfo %>', '<%= fstInfo %>', function () {
  document.getElementById('cd').innerHTML = '考试已开始';
});
<%= jsInfo %>
</script>
</body>
</html>
