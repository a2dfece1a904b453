<%@ Control Language="VB" CodeFile="ewmenu.ascx.vb" Inherits="ewmenu" %>
<ul class="ewMenu">
<li><a href="AgentsDictionarylist.aspx">Agents Dictionary</a></li>
<li><a href="MailingListlist.aspx">Mailing List</a></li>
<li><a href="ClientContactTypeadd.aspx">Add Client Contact Type</a></li>
<li><a href="CompanyFAQadd.aspx">Add Company FAQ</a></li>
</ul>
