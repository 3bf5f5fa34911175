<%@ Page Inherits="UtilityPage.DefaultPage" %>
<html>
<head><title>RALMETEC Utility</title></head>
<body>
  <h3>A DataTable through WebControl.TableToHTML</h3>
  <asp:Literal id="TableHtml" runat="server" />
  <h3>Posted fields come back as hidden fields</h3>
  <form method="post" action="Default.aspx">
    <input type="text" name="Note" value="hello" />
    <input type="text" name="Color" value="blue" />
    <input type="submit" value="Post" />
  </form>
  <form id="Repost" runat="server"></form>
</body>
</html>
