<%@ Page Language="C#" MasterPageFile="~/Site.master" Inherits="DORSAZA.WebSite.DefaultPage" %>
<asp:Content ContentPlaceHolderID="Main" runat="server">
  <ul>
    <li><a href="Default.aspx?job=url&amp;id=versions">address of the page "versions"</a>
      (<a href="Default.aspx?job=reset">reset the cache</a>)</li>
    <li><a href="Default.aspx?job=go&amp;id=versions">go to the page "versions"</a></li>
    <li><a href="Default.aspx?job=fail">a page that throws</a></li>
    <li><a href="Default.aspx?job=setting&amp;key=siteName">appSettings "siteName"</a></li>
    <li><a href="Default.aspx?job=path">folder of this page</a></li>
  </ul>
  <p><input type="hidden" name="job" value="login" />
    User <input name="user" /> Password <input name="password" type="password" /> <input type="submit" value="Log in" /></p>
  <div id="result"><asp:Literal ID="Result" runat="server" /></div>
</asp:Content>
