<%@ Control Language="C#" Inherits="DORSAZA.WebSite.LanguageBar" %>
<p>Language: <span id="prefix"><%= Prefix %></span>
  (<a href="Default.aspx?job=language&amp;set=Italiano">it</a> | <a href="Default.aspx?job=language&amp;set=English">en</a>)</p>
