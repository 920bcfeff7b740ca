<%@ Page AutoEventWireup="false" Inherits="admin_bc_Default" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<title>在线考试系统 管理</title>
</head>
<frameset rows="50,*">
<frame src="top.aspx" name="top" scrolling="no" />
<frameset cols="180,*">
<frame src="left.aspx" name="left" />
<frame src="ksMeg/ksccList.aspx" name="main" />
</frameset>
</frameset>
</html>
