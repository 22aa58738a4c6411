<%@ Page Language="VB" CodeBehind="Cus_View_Usersedit.aspx.vb" Inherits="Cus_View_Usersedit" MasterPageFile="masterpage.master" CodePage="65001" %>
<asp:content runat="Server" contentplaceholderid="Content" id="Content">
<script type="text/javascript">
var Cus_View_Users_edit = new ew_Form("Cus_View_Users_edit");
Cus_View_Users_edit.ValidateForm = function(fobj) {
	if (!this.ValidateRequired)
		return true; // no JavaScript validation
	var elm, infix = "";
	if (fobj) {
		elm = fobj.elements["x" + infix + "_FullName"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%=ew_JsEncode2(Cus_View_Users.FullName.FldCaption)%>");
		elm = fobj.elements["x" + infix + "_JobTitle"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%=ew_JsEncode2(Cus_View_Users.JobTitle.FldCaption)%>");
		elm = fobj.elements["x" + infix + "_zEmail"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%=ew_JsEncode2(Cus_View_Users.zEmail.FldCaption)%>");
		elm = fobj.elements["x" + infix + "_zEmail"];
		if (elm && elm.type != "hidden" && !ew_CheckEmail(elm.value)) // skip hidden field
			return ew_OnError(this, elm, "<%=ew_JsEncode2(Cus_View_Users.zEmail.FldErrMsg)%>");
		elm = fobj.elements["x" + infix + "_Mobile"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%=ew_JsEncode2(Cus_View_Users.Mobile.FldCaption)%>");
		elm = fobj.elements["x" + infix + "_Password"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%=ew_JsEncode2(Cus_View_Users.Password.FldCaption)%>");
	}
	return true;
}
Cus_View_Users_edit.ValidateRequired = true; // uses JavaScript validation
//-->
</script>
<p class="aspnetmaker"><%=Language.Phrase("Edit")%>&nbsp;<%=Language.Phrase("TblTypeCUSTOMVIEW")%><%=Cus_View_Users.TableCaption%></p>
<p class="aspnetmaker"><a href="<%=Cus_View_Users.ReturnUrl%>"><%=Language.Phrase("GoBack")%></a></p>
<%
Cus_View_Users_edit.ShowPageHeader()
Cus_View_Users_edit.ShowMessage()
%>
<form method="post" name="fCus_View_Users_edit" id="fCus_View_Users_edit">
<table class="ewTable"><tr><td><div class="ewGrid">
<table cellspacing="0" class="table table-bordered table-striped">
<% If Cus_View_Users.FullName.Visible Then%>
	<tr id="r_FullName"<%=Cus_View_Users.RowAttributes%>>
		<td class="ewTableHeader"><%=Cus_View_Users.FullName.FldCaption%><%=Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%=Cus_View_Users.FullName.CellAttributes%>><span id="el_FullName">
<input type="text" name="x_FullName" id="x_FullName" size="30" maxlength="50" value="<%=Cus_View_Users.FullName.EditValue%>"<%=Cus_View_Users.FullName.EditAttributes%> />
</span><%=Cus_View_Users.FullName.CustomMsg%></td>
	</tr>
<% End If%>
<% If Cus_View_Users.JobTitle.Visible Then%>
	<tr id="r_JobTitle"<%=Cus_View_Users.RowAttributes%>>
		<td class="ewTableHeader"><%=Cus_View_Users.JobTitle.FldCaption%><%=Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%=Cus_View_Users.JobTitle.CellAttributes%>><span id="el_JobTitle">
<input type="text" name="x_JobTitle" id="x_JobTitle" size="30" maxlength="50" value="<%=Cus_View_Users.JobTitle.EditValue%>"<%=Cus_View_Users.JobTitle.EditAttributes%> />
</span><%=Cus_View_Users.JobTitle.CustomMsg%></td>
	</tr>
<% End If%>
<% If Cus_View_Users.zEmail.Visible Then%>
	<tr id="r_zEmail"<%=Cus_View_Users.RowAttributes%>>
		<td class="ewTableHeader"><%=Cus_View_Users.zEmail.FldCaption%><%=Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%=Cus_View_Users.zEmail.CellAttributes%>><span id="el_zEmail">
<input type="text" name="x_zEmail" id="x_zEmail" size="30" maxlength="50" value="<%=Cus_View_Users.zEmail.EditValue%>"<%=Cus_View_Users.zEmail.EditAttributes%> />
</span><%=Cus_View_Users.zEmail.CustomMsg%></td>
	</tr>
<% End If%>
<% If Cus_View_Users.Mobile.Visible Then%>
	<tr id="r_Mobile"<%=Cus_View_Users.RowAttributes%>>
		<td class="ewTableHeader"><%=Cus_View_Users.Mobile.FldCaption%><%=Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%=Cus_View_Users.Mobile.CellAttributes%>><span id="el_Mobile">
<input type="text" name="x_Mobile" id="x_Mobile" size="30" maxlength="50" value="<%=Cus_View_Users.Mobile.EditValue%>"<%=Cus_View_Users.Mobile.EditAttributes%> />
</span><%=Cus_View_Users.Mobile.CustomMsg%></td>
	</tr>
<% End If%>
<% If Cus_View_Users.Username.Visible Then%>
	<tr id="r_Username"<%=Cus_View_Users.RowAttributes%>>
		<td class="ewTableHeader"><%=Cus_View_Users.Username.FldCaption%></td>
		<td<%=Cus_View_Users.Username.CellAttributes%>><span id="el_Username">
<div<%=Cus_View_Users.Username.ViewAttributes%>><%=Cus_View_Users.Username.EditValue%></div>
<input type="hidden" name="x_Username" id="x_Username" value="<%=ew_HtmlEncode(Cus_View_Users.Username.CurrentValue)%>" />
</span><%=Cus_View_Users.Username.CustomMsg%></td>
	</tr>
<% End If%>
<% If Cus_View_Users.Password.Visible Then%>
	<tr id="r_Password"<%=Cus_View_Users.RowAttributes%>>
		<td class="ewTableHeader"><%=Cus_View_Users.Password.FldCaption%><%=Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%=Cus_View_Users.Password.CellAttributes%>><span id="el_Password">
<input type="password" name="x_Password" id="x_Password" value="<%=Cus_View_Users.Password.EditValue%>" size="30" maxlength="50"<%=Cus_View_Users.Password.EditAttributes%> />
</span><%=Cus_View_Users.Password.CustomMsg%></td>
	</tr>
<% End If%>
</table>
</div>
</td></tr></table>
<input type="hidden" name="x_UserID" id="x_UserID" value="<%=ew_HtmlEncode(Cus_View_Users.UserID.CurrentValue)%>" />
<p />
<input type="submit" name="btnAction" id="btnAction" value="<%=ew_BtnCaption(Language.Phrase("EditBtn"))%>" />
</form>
<% Cus_View_Users_edit.ShowPageFooter() %>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
</asp:content>
