<%@ Page Language="VB" MasterPageFile="masterpage.master" CodeBehind="default.aspx.vb" Inherits="_default" %>
<asp:Content ID="content1" ContentPlaceHolderID="Content" Runat="Server">
<% defaultpage.ShowMessage() %>
<p class="aspnetmaker"><a href="changepwd.aspx"><%=Language.Phrase("ChangePwdPage")%></a></p>
<p class="aspnetmaker"><a href="Cus_View_Usersedit.aspx?UserID=<%=ew_Session("Travel_System_Centralized_UserID")%>"><%=Language.Phrase("Edit")%>&nbsp;<%=Language.Phrase("Cus_View_Users")%></a></p>
</asp:Content>
