<%@ Page ClassName="login" Language="VB" MasterPageFile="masterpage.master" CodeFile="login.aspx.vb" Inherits="login" CodePage="65001" %>
<asp:Content ContentPlaceHolderID="Content" Runat="Server">
<p class="aspnetmaker ewTitle"><%=Language.Phrase("Login")%></p>
<% login_page.ShowMessage() %>
<form name="flogin" id="flogin" action="login.aspx" method="post">
<table border="0" cellspacing="0" cellpadding="4">
	<tr>
		<td><span class="aspnetmaker"><%=Language.Phrase("UserName")%></span></td>
		<td><span class="aspnetmaker"><input type="text" name="username" id="username" size="20" value="<%=ew_HtmlEncode(login_page.UserName)%>" /></span></td>
	</tr>
	<tr>
		<td><span class="aspnetmaker"><%=Language.Phrase("Password")%></span></td>
		<td><span class="aspnetmaker"><input type="password" name="password" id="password" size="20" /></span></td>
	</tr>
	<tr>
		<td>&nbsp;</td>
		<td><span class="aspnetmaker"><input type="submit" name="btnsubmit" id="btnsubmit" value="<%=ew_BtnCaption(Language.Phrase("LoginBtn"))%>" /></span></td>
	</tr>
</table>
</form>
</asp:Content>
