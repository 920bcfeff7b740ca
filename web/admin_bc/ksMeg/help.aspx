<%@ Page AutoEventWireup="false" Inherits="admin_bc_ksMeg_help" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
<meta charset="utf-8" />
<title>使用帮助</title>
<link rel="stylesheet" href="../admin.css" />
</head>
<body>
<form id="form1" runat="server">
<h1>使用帮助</h1>
<ul>
<li>考试场次：列出全部场次。“开考”让该场次的考生可以登录；“修改时间”修改开考时间和时长。</li>
<li>考生管理：选择场次后列出其考生。“重考”让已交卷的考生重新进入试卷；“解除IP绑定”让考生换一台机器登录。</li>
<li>系统设置：FTP 服务器（操作题文件的下载和上传）、管理密码、自动绑定IP和考生看到的考试说明。</li>
<li>退出登录：结束本次管理。</li>
</ul>
</form>
</body>
</html>
