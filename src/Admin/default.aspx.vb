' Landing page of a signed-in account: the pending message and the links to the forms
Public Partial Class _default
	Inherits AspNetMaker9_Travel_System_Centralized

	Public defaultpage As New AspNetMakerPage

	Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
		Language = New cLanguage(defaultpage)
		Conn = New cConnection()
		With defaultpage
			.Security = New cAdvancedSecurity(defaultpage)
			If Not .Security.IsLoggedIn Then .Security.AutoLogin()
			If Not .Security.IsLoggedIn Then Response.Redirect("login.aspx")
		End With
		ew_Header(False)
	End Sub
End Class
