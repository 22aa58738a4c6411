Imports System.Collections.Specialized
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Web
Imports System.Web.UI.WebControls
Imports AspNetMaker9_Travel_System_Centralized

Public Partial Class _changepwd
	Inherits AspNetMaker9_Travel_System_Centralized

	Public changepwd As cchangepwd

	' Page Load event.
	Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
		changepwd = New cchangepwd(Me)
		CurrentPage = changepwd	' Save ref to current page
		changepwd.Page_Init()

		' Buffer output
		Response.Buffer = True

		' Page Load
		ew_Header(False)
		changepwd.Page_Main()
	End Sub
	' Page unload event
	Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
		If changepwd IsNot Nothing Then
			changepwd.Dispose()
		End If
	End Sub

	Public Class cchangepwd
		Inherits AspNetMakerPage
		Implements IDisposable

		Public ReadOnly Property PageUrl() As String
			Get
				Return ew_CurrentPage() & "?"
			End Get
		End Property

		' Validate page request
		Function IsPageRequest() As Boolean
			Return True
		End Function

		Public ReadOnly Property AspNetPage() As _changepwd
			Get
				Return CType(m_ParentPage, _changepwd)
			End Get
		End Property

		Public Overloads Property Users() As cUsers
			Get
				Return ParentPage.Users
			End Get
			Set(ByVal v As cUsers)
				ParentPage.Users = v
			End Set
		End Property
		Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
			m_ParentPage = APage
			m_Page = Me
			m_PageID = "changepwd"
			m_PageObjName = "changepwd"
			m_PageObjTypeName = "cchangepwd"

			' Initialize language object

			If Language Is Nothing Then
				Language = New cLanguage(Me)
			End If

			' Initialize table object

			If Users Is Nothing Then
				Users = New cUsers(Me)
			End If

			' Open connection to the database
			If Conn Is Nothing Then
				Conn = New cConnection()
			End If
		End Sub

		' Initialize common variables
		' Page_Init

		Public Sub Page_Init()
			Security = New cAdvancedSecurity(Me)
			If Not Security.IsLoggedIn Then Security.AutoLogin()
			If Not Security.IsLoggedIn OrElse Security.IsSysAdmin Then
				Page_Terminate("login.aspx") ' Return to login page
			End If
			Security.LoadCurrentUserLevel("Users")
			ParentPage.Page_Loading()
			Page_Load()
		End Sub

		' Dispose
		Public Sub Dispose() Implements IDisposable.Dispose
			Page_Terminate("")
		End Sub

		' Page_Terminate
		Public Sub Page_Terminate(ByVal url As String)

			Page_Unload()

			' Global page unloaded event
			ParentPage.Page_Unloaded()

			' Page Redirecting event
			Dim sUrl As String = url
			Page_Redirecting(sUrl)

			' Close connection
			Conn.Dispose()

			' Clean up table object

			Users.Dispose()

			' Go to url if specified
			If (ew_NotEmpty(sUrl)) Then
				HttpContext.Current.Response.Clear()
				HttpContext.Current.Response.Redirect(sUrl)
			End If
		End Sub

		' Page main
		Public Sub Page_Main()
			If HttpContext.Current.Request.RequestType = "POST" Then
				Dim bSuccess As Boolean = False
				Dim sUsername, sOpwd, sNpwd, sCpwd As String
				Dim sFilter As String
				sUsername = Me.Security.CurrentUserName ' Get current username
				sOpwd = ew_Post("opwd")
				sNpwd = ew_Post("npwd")
				sCpwd = ew_Post("cpwd")
				If ValidateForm(sOpwd, sNpwd, sCpwd) Then ' Call Form_CustomValidate event
					sFilter = "([Username] = '%u')"
					sFilter = sFilter.Replace("%u", ew_AdjustSql(sUsername))
					Users.CurrentFilter = sFilter
					Dim drUser As SqlDataReader = Conn.GetTempDataReader(Users.SQL)
					Dim dict As New OrderedDictionary
					If drUser IsNot Nothing AndAlso drUser.Read Then
						If ew_ComparePassword(Convert.ToString(drUser("Password")), sOpwd) Then
							If True Then
								dict.Add("Password", sNpwd)
								If Users.Update(dict) > 0 Then
									bSuccess = True
								End If
							Else
								FailureMessage = Language.Phrase("InvalidNewPassword")
							End If
						Else
							FailureMessage = Language.Phrase("InvalidOldPassword")
						End If
					End If
					Conn.CloseTempDataReader()
					If bSuccess Then
						SuccessMessage = Language.Phrase("PasswordChanged")
						Page_Terminate("default.aspx") ' Return to index page
					End If
				Else
					FailureMessage = gsFormError
				End If
			End If ' End post back form
		End Sub

		' Validate form
		Function ValidateForm(ByVal opwd As String, ByVal npwd As String, _
						  ByVal cpwd As String) As Boolean

			Dim bValidateForm As Boolean = False
			gsFormError = ""

			If ew_Empty(opwd) Then ew_AddMessage(gsFormError, Language.Phrase("EnterOldPassword"))
			If ew_Empty(npwd) Then ew_AddMessage(gsFormError, Language.Phrase("EnterNewPassword"))
			If npwd <> cpwd Then ew_AddMessage(gsFormError, Language.Phrase("MismatchPassword"))

			' return if no error
			bValidateForm = ew_Empty(gsFormError)

			' Call Form Custom Validate event
			Dim sFormCustomError As String = ""
			bValidateForm = bValidateForm AndAlso Form_CustomValidate(sFormCustomError)
			If sFormCustomError <> "" Then
				ew_AddMessage(gsFormError, sFormCustomError)
			End If
			Return bValidateForm
		End Function

		' Page Load event
		Sub Page_Load()

		End Sub

		' Page Unload event
		Sub Page_Unload()

		End Sub

		' Page Redirecting event
		Sub Page_Redirecting(ByRef url As String)

		End Sub

		' Email Sending event
		Function Email_Sending(ByRef Email As cEmail, Args As Hashtable) As Boolean

			Return True
		End Function

		' Form Custom Validate event
		Function Form_CustomValidate(ByRef CustomError As String) As Boolean

			' Return error message in CustomError
			Return True
		End Function

	End Class

End Class
