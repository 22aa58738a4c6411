' Edit one user's row through the custom view Cus_View_Users
Public Partial Class Cus_View_Usersedit
	Inherits AspNetMaker9_Travel_System_Centralized

	Public Cus_View_Users_edit As cCus_View_Users_edit
	Public Cus_View_Users As cCus_View_Users

	' Page Load event.
	Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
		Cus_View_Users_edit = New cCus_View_Users_edit(Me)
		CurrentPage = Cus_View_Users_edit	' Save ref to current page
		Cus_View_Users_edit.Page_Init()
		ew_Header(False)
		Cus_View_Users_edit.Page_Main()
	End Sub

	' Table object
	Public Class cCus_View_Users
		Public TableCaption As String = Language.Phrase("Cus_View_Users")
		Public ReturnUrl As String = "default.aspx"
		Public RowAttributes As String = ""
		Public UserID As New cField("UserID")
		Public FullName As New cField("FullName")
		Public JobTitle As New cField("JobTitle")
		Public zEmail As New cField("Email", "zEmail") With {.FldErrMsg = Language.Phrase("IncorrectEmail")}
		Public Mobile As New cField("Mobile")
		Public Username As New cField("Username")
		Public Password As New cField("Password")
	End Class

	' Field object: FldName is the column, FldVar the form field
	Public Class cField
		Public FldName, FldVar, FldCaption As String, FldErrMsg As String = ""
		Public Visible As Boolean = True
		Public CellAttributes As String = "", EditAttributes As String = "", ViewAttributes As String = "", CustomMsg As String = ""
		Public CurrentValue As Object

		Public Sub New(ByVal Name As String, Optional ByVal Var As String = Nothing)
			FldName = Name
			FldVar = "x_" & If(Var, Name)
			FldCaption = Language.Phrase(Name)
		End Sub

		Public ReadOnly Property EditValue() As String
			Get
				Return ew_HtmlEncode(CurrentValue)
			End Get
		End Property
	End Class

	' Page object
	Public Class cCus_View_Users_edit
		Inherits AspNetMakerPage
		Private Tbl As cCus_View_Users

		Public Sub New(ByVal APage As Cus_View_Usersedit)
			m_ParentPage = APage
			Language = New cLanguage(Me)
			Conn = New cConnection()
			APage.Cus_View_Users = New cCus_View_Users
			Tbl = APage.Cus_View_Users
		End Sub

		Public Sub Page_Init()
			Security = New cAdvancedSecurity(Me)
			If Not Security.IsLoggedIn Then Security.AutoLogin()
			If Not Security.IsLoggedIn Then Page_Terminate("login.aspx") ' Return to login page
		End Sub

		Public Sub Page_Terminate(ByVal url As String)
			Conn.Dispose()
			If ew_NotEmpty(url) Then HttpContext.Current.Response.Redirect(url)
		End Sub

		' Show the row of the query string's UserID, or save the posted form
		Public Sub Page_Main()
			Dim Rs As New OrderedDictionary
			Dim drUser As SqlDataReader = Nothing
			If HttpContext.Current.Request.RequestType <> "POST" Then
				Rs.Add("UserID", HttpContext.Current.Request.QueryString("UserID"))
				drUser = Conn.GetTempDataReader("SELECT * FROM [Users] WHERE [UserID] = @UserID", Rs)
				If Not drUser.Read Then
					FailureMessage = Language.Phrase("NoRecord")
					Page_Terminate(Tbl.ReturnUrl)
				End If
			End If
			For Each f In {Tbl.UserID, Tbl.FullName, Tbl.JobTitle, Tbl.zEmail, Tbl.Mobile, Tbl.Username, Tbl.Password}
				f.CurrentValue = If(drUser Is Nothing, ew_Post(f.FldVar), drUser(f.FldName))
				Rs(f.FldName) = f.CurrentValue
			Next
			Conn.CloseTempDataReader()
			If drUser IsNot Nothing Then Return
			If Not ValidateForm() Then
				FailureMessage = gsFormError
			ElseIf Conn.Execute("UPDATE [Users] SET [FullName] = @FullName, [JobTitle] = @JobTitle, [Email] = @Email, [Mobile] = @Mobile, [Password] = @Password WHERE [UserID] = @UserID", Rs) > 0 Then
				SuccessMessage = Language.Phrase("UpdateSuccess")
				Page_Terminate(Tbl.ReturnUrl)
			Else
				FailureMessage = Language.Phrase("UpdateFailed")
			End If
		End Sub

		' The checks of the markup's ValidateForm
		Function ValidateForm() As Boolean
			gsFormError = ""
			For Each f In {Tbl.FullName, Tbl.JobTitle, Tbl.zEmail, Tbl.Mobile, Tbl.Password}
				If ew_Empty(f.CurrentValue) Then ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & f.FldCaption)
			Next
			If ew_NotEmpty(Tbl.zEmail.CurrentValue) AndAlso Not Regex.IsMatch(Tbl.zEmail.CurrentValue, "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then ew_AddMessage(gsFormError, Tbl.zEmail.FldErrMsg)
			Return ew_Empty(gsFormError)
		End Function
	End Class

End Class
