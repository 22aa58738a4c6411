' Sign in with a user of the Users table or the administrator of Web.config
Public Partial Class _login
	Inherits AspNetMaker9_Travel_System_Centralized

	Public login As New AspNetMakerPage

	Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
		Language = New cLanguage(login)
		Conn = New cConnection()
		login.Security = New cAdvancedSecurity(login)
		ew_Header(False)
		If Request.RequestType = "POST" Then
			Dim sUsername = ew_Post("username"), sPassword = ew_Post("password")
			If ew_NotEmpty(sUsername) AndAlso ew_NotEmpty(sPassword) AndAlso login.Security.ValidateUser(sUsername, sPassword) Then
				If ew_NotEmpty(ew_Post("rememberme")) Then ' Cookie read by AutoLogin
					Dim c As New HttpCookie("Travel_System_Centralized")
					c("Username") = sUsername
					c("Password") = sPassword
					c.Expires = Today.AddYears(1)
					Response.Cookies.Add(c)
				End If
				Response.Redirect("default.aspx")
			End If
			login.FailureMessage = Language.Phrase("InvalidUidPwd")
		End If
	End Sub
End Class
