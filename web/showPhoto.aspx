<%@ Page AutoEventWireup="false" Inherits="showPhoto" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<title>考生照片</title>
</head>
<body style="margin: 0; font: 13px sans-serif; color: #fff">
<form id="form1" runat="server">
<asp:Image ID="imgStu" runat="server" Height="60" AlternateText="照片" style="float: left; margin-right: 8px" />
<asp:Label ID="labStuNo" runat="server" /><br />
<asp:Label ID="labStuName" runat="server" />
</form>
</body>
</html>
