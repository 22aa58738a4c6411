<%@ Page Language="VB" MasterPageFile="masterpage.master" CodeBehind="login.aspx.vb" Inherits="_login" %>
<asp:Content ID="content1" ContentPlaceHolderID="Content" Runat="Server">
<p class="aspnetmaker ewTitle"><%=Language.Phrase("LoginPage")%></p>
<% login.ShowMessage() %>
<form method="post">
<table border="0" cellspacing="0" cellpadding="4">
	<tr>
		<td><span class="aspnetmaker"><%=Language.Phrase("Username")%></span></td>
		<td><span class="aspnetmaker"><input type="text" name="username" id="username" size="20" /></span></td>
	</tr>
	<tr>
		<td><span class="aspnetmaker"><%=Language.Phrase("Password")%></span></td>
		<td><span class="aspnetmaker"><input type="password" name="password" id="password" size="20" /></span></td>
	</tr>
	<tr>
		<td>&nbsp;</td>
		<td><span class="aspnetmaker"><label><input type="checkbox" name="rememberme" id="rememberme" value="1" /><%=Language.Phrase("RememberMe")%></label></span></td>
	</tr>
	<tr>
		<td>&nbsp;</td>
		<td><span class="aspnetmaker"><input type="submit" name="submit" id="submit" value="<%=ew_BtnCaption(Language.Phrase("Login"))%>" /></span></td>
	</tr>
</table>
</form>
</asp:Content>
