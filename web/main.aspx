<%@ Page AutoEventWireup="false" Inherits="main" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<title>考试</title>
<link rel="stylesheet" href="ks.css" />
<script src="/myActObj.js"></script>
<script src="ks.js"></script>
</head>
<body>
<form id="frmMain" runat="server">
<div id="top">
<iframe src="showPhoto.aspx"></iframe>
<asp:Literal ID="litKcName" runat="server" /> · <asp:Literal ID="litKsjName" runat="server" /><br />
准考证号：<asp:Literal ID="litStuKsNo" runat="server" />　姓名：<asp:Literal ID="litStuName" runat="server" /><br />
剩余时间：<span id="cd"></span>　<input type="button" value="交卷" onclick="if (confirm('确定交卷吗？')) handIn();" />
</div>
<div id="left"><asp:Literal ID="litLeft" runat="server" /></div>
<div id="right"><asp:Literal ID="litRight" runat="server" /></div>
</form>
<script>
var stInfo = '<%= stInfo %>', ksInfo = '<%= ksInfo %>', hasCzt = '<%= hasCzt %>';
<%= ftpInfo %>;
function save(t, id, ans) {
  var x = new XMLHttpRequest();
  x.open('POST', 'saveAnswer.aspx', false);
  x.setRequestHeader('Content-Type', 'application/x-www-form-urlencoded');
  x.send('t=' + t + '&id=' + id + '&ans=' + encodeURIComponent(ans));
}
function selXztAnswer(radioId, letter, id) {
  mark('rXzt' + id, letter, true);
  save('xzt', id, document.getElementById(radioId).value);
}
// The checked options' codes in ascending order joined by "|", "0" when none is checked.
function selDxtAnswer(prefix, id, count) {
  var codes = [], letters = '';
  for (var i = 0; i < count; i++) {
    var box = document.getElementById(prefix + '_' + i);
    if (box.checked) { codes.push(+box.value); letters += String.fromCharCode(65 + i); }
  }
  codes.sort(function (a, b) { return a - b; });
  mark('rDxt' + id, letters, codes.length > 0);
  save('dxt', id, codes.length > 0 ? codes.join('|') : '0');
}
function selPdtAnswer(radioId, sign, id) {
  mark('rPdt' + id, sign, true);
  save('pdt', id, document.getElementById(radioId).value);
}
function selTktAnswer(textId, id) {
  var text = document.getElementById(textId).value;
  mark('rTkt' + id, '', text.trim() != '');
  save('tkt', id, text);
}
function handIn() {
  if (hasCzt == '1') myActObj.upFtpDir(stInfo, ksInfo + '/' + stInfo);
  location.replace('saveAnswer.aspx?t=finish');
}
countdown('cd', '<%= fNowInfo %>', '<%= fEndInfo %>', handIn);
<%= jsInfo %>
</script>
</body>
</html>
