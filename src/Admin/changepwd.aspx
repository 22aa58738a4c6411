<%@ Page language="vb" MasterPageFile="masterpage.master" CodeBehind="changepwd.aspx.vb" AutoEventWireup="true" Inherits="_changepwd" Debug="true" %>
<asp:Content ID="content1" ContentPlaceHolderID="Content" Runat="Server">
	<script type="text/javascript">
	<!--

changepwd.ValidateRequired = true;

//-->
</script>
<p class="aspnetmaker ewTitle"><% =Language.Phrase("ChangePwdPage")%></p>
<%
changepwd.ShowPageHeader()
changepwd.ShowMessage()
%>
<form method="post" onsubmit="return changepwd.ValidateForm(this);">
<table border="0" cellspacing="0" cellpadding="4">
	<tr>
		<td><span class="aspnetmaker"><% =Language.Phrase("OldPassword")%></span></td>
		<td><span class="aspnetmaker"><input type="password" name="opwd" id="opwd" size="20" /></span></td>
	</tr>
	<tr>
		<td><span class="aspnetmaker"><% =Language.Phrase("NewPassword")%></span></td>
		<td><span class="aspnetmaker"><input type="password" name="npwd" id="npwd" size="20" /></span></td>
	</tr>
	<tr>
		<td><span class="aspnetmaker"><% =Language.Phrase("ConfirmPassword")%></span></td>
		<td><span class="aspnetmaker"><input type="password" name="cpwd" id="cpwd" size="20" /></span></td>
	</tr>
	<tr>
		<td>&nbsp;</td>
		<td><span class="aspnetmaker"><input type="submit" name="submit" id="submit" value="<%= ew_BtnCaption(Language.Phrase("ChangePwdBtn")) %>" /></span></td>
	</tr>
</table>
</form>
<br />
<%
changepwd.ShowPageFooter()
%>
<script language="JavaScript" type="text/javascript">
<!--
// Write your startup script here
// document.write("page loaded");
//-->
</script>
</asp:Content>
