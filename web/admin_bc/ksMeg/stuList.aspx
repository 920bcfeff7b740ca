<%@ Page AutoEventWireup="false" Inherits="admin_bc_ksMeg_stuList" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
<meta charset="utf-8" />
<title>考生管理</title>
<link rel="stylesheet" href="../admin.css" />
</head>
<body>
<form id="form1" runat="server">
<h1>考生管理</h1>
<p>场次：<asp:DropDownList ID="drpKscc" runat="server" AutoPostBack="true" DataTextField="ksccName" DataValueField="ksccId" />
<asp:Button ID="Button2" runat="server" Text="刷新" /></p>
<asp:GridView ID="GridView1" runat="server" CssClass="grid" AutoGenerateColumns="false" AllowPaging="true" PageSize="10">
<Columns>
<asp:BoundField DataField="stuKsNo" HeaderText="准考证号" />
<asp:BoundField DataField="stuName" HeaderText="姓名" />
<asp:CheckBoxField DataField="isFinished" HeaderText="已交卷" />
<asp:BoundField DataField="lockIP" HeaderText="绑定IP" />
<asp:BoundField DataField="loginIP" HeaderText="登录IP" />
<asp:BoundField DataField="loginHost" HeaderText="登录机器" />
<asp:ButtonField CommandName="Delete" Text="重考" />
<asp:ButtonField CommandName="Edit" Text="解除IP绑定" />
</Columns>
<PagerTemplate>
<asp:LinkButton ID="first" runat="server" CommandArgument="first" Text="首页" />
<asp:LinkButton ID="pre" runat="server" CommandArgument="pre" Text="上一页" />
<asp:LinkButton ID="preCount" runat="server" CommandArgument="preCount" Text="..." />
<asp:LinkButton ID="link1" runat="server" CommandArgument="link1" />
<asp:LinkButton ID="link2" runat="server" CommandArgument="link2" />
<asp:LinkButton ID="link3" runat="server" CommandArgument="link3" />
<asp:LinkButton ID="link4" runat="server" CommandArgument="link4" />
<asp:LinkButton ID="link5" runat="server" CommandArgument="link5" />
<asp:LinkButton ID="nextCount" runat="server" CommandArgument="nextCount" Text="..." />
<asp:LinkButton ID="next" runat="server" CommandArgument="next" Text="下一页" />
<asp:LinkButton ID="last" runat="server" CommandArgument="last" Text="尾页" />
<asp:Label ID="Label1" runat="server" /> <asp:Label ID="Label2" runat="server" /> <asp:Label ID="Label3" runat="server" />
</PagerTemplate>
</asp:GridView>
</form>
<script>
<%= megInfo %>
</script>
</body>
</html>
