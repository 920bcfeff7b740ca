<%@ Page AutoEventWireup="false" Inherits="admin_bc_left" %>
<!DOCTYPE html>
<html>
<head>
<meta charset="utf-8" />
<link rel="stylesheet" href="admin.css" />
</head>
<body>
<form id="form1" runat="server">
<asp:TreeView ID="trvLeft" runat="server" Target="main">
<Nodes>
<asp:TreeNode Text="考试管理" SelectAction="Expand">
<asp:TreeNode Text="考试场次" NavigateUrl="ksMeg/ksccList.aspx" />
<asp:TreeNode Text="考生管理" NavigateUrl="ksMeg/stuList.aspx" />
<asp:TreeNode Text="系统设置" NavigateUrl="ksMeg/setup.aspx" />
<asp:TreeNode Text="使用帮助" NavigateUrl="ksMeg/help.aspx" />
<asp:TreeNode Text="退出登录" NavigateUrl="lib/exit.aspx" Target="_top" />
</asp:TreeNode>
</Nodes>
</asp:TreeView>
</form>
</body>
</html>
