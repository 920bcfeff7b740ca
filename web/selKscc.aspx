<%@ Page AutoEventWireup="false" Inherits="selKscc" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
<meta charset="utf-8" />
<title>选择考试场次</title>
<link rel="stylesheet" href="ks.css" />
</head>
<body>
<form id="frdmCfm" runat="server">
<div class="box">
<h1>选择考试场次</h1>
<p>您参加了多个正在开考的场次，请选择本次考试的场次：</p>
<p><asp:DropDownList ID="DropDownList1" runat="server" DataTextField="ksCcName" DataValueField="ksCcID" /></p>
<p><asp:ImageButton ID="ibtnCfm" runat="server" ImageUrl="images/confirm.gif" AlternateText="确定" />
<asp:ImageButton ID="ibtnRef" runat="server" ImageUrl="images/return.gif" AlternateText="返回" /></p>
</div>
</form>
</body>
</html>
