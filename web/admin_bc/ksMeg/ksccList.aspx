<%@ Page AutoEventWireup="false" Inherits="admin_bc_ksMeg_ksccList" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
<meta charset="utf-8" />
<title>考试场次</title>
<link rel="stylesheet" href="../admin.css" />
</head>
<body>
<form id="form1" runat="server">
<h1>考试场次</h1>
<asp:GridView ID="GridView1" runat="server" CssClass="grid" AutoGenerateColumns="false" AllowPaging="true" PageSize="10">
<Columns>
<asp:BoundField DataField="ksccName" HeaderText="场次" />
<asp:BoundField DataField="kcName" HeaderText="科目" />
<asp:BoundField DataField="ksjName" HeaderText="试卷" />
<asp:BoundField DataField="beginTime" HeaderText="开考时间" />
<asp:BoundField DataField="minutes" HeaderText="时长(分钟)" />
<asp:CheckBoxField DataField="isActive" HeaderText="已开考" />
<asp:ButtonField CommandName="Edit" Text="修改时间" />
<asp:ButtonField CommandName="Delete" Text="开考" />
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
