' The pages' base class, its shared ew_* functions and per-request objects, and the classes that the pages use
Public Class AspNetMaker9_Travel_System_Centralized
	Inherits Page

	Public Property Users As cUsers

	' Per-request objects, shared by the page and its page object
	Public Shared Property Language As cLanguage
		Get
			Return HttpContext.Current.Items("Language")
		End Get
		Set(ByVal v As cLanguage)
			HttpContext.Current.Items("Language") = v
		End Set
	End Property

	Public Shared Property Conn As cConnection
		Get
			Return HttpContext.Current.Items("Conn")
		End Get
		Set(ByVal v As cConnection)
			HttpContext.Current.Items("Conn") = v
		End Set
	End Property

	Public Shared Property CurrentPage As AspNetMakerPage
		Get
			Return HttpContext.Current.Items("CurrentPage")
		End Get
		Set(ByVal v As AspNetMakerPage)
			HttpContext.Current.Items("CurrentPage") = v
		End Set
	End Property

	Public Shared Property gsFormError As String
		Get
			Return HttpContext.Current.Items("gsFormError")
		End Get
		Set(ByVal v As String)
			HttpContext.Current.Items("gsFormError") = v
		End Set
	End Property

	' Global page events
	Public Sub Page_Loading()
	End Sub

	Public Sub Page_Unloaded()
	End Sub

	Public Shared Property ew_Session(ByVal name As String) As Object
		Get
			Return HttpContext.Current.Session(name)
		End Get
		Set(ByVal v As Object)
			HttpContext.Current.Session(name) = v
		End Set
	End Property

	' Append a message, one per line
	Public Shared Sub ew_AddMessage(ByRef msg As String, ByVal msgtoadd As String)
		If ew_NotEmpty(msgtoadd) Then msg = If(ew_NotEmpty(msg), msg & "<br />", "") & msgtoadd
	End Sub

	Public Shared Sub ew_Write(ByVal value As Object)
		HttpContext.Current.Response.Write(value)
	End Sub

	Public Shared Function ew_Empty(ByVal value As Object) As Boolean
		Return Convert.ToString(value).Trim() = ""
	End Function

	Public Shared Function ew_NotEmpty(ByVal value As Object) As Boolean
		Return Not ew_Empty(value)
	End Function

	Public Shared Function ew_CurrentPage() As String
		Return Path.GetFileName(HttpContext.Current.Request.FilePath)
	End Function

	Public Shared Function ew_Post(ByVal name As String) As String
		Return HttpContext.Current.Request.Form(name)
	End Function

	Public Shared Function ew_AdjustSql(ByVal value As String) As String
		Return value.Replace("'", "''")
	End Function

	Public Shared Function ew_ComparePassword(ByVal pwd As String, ByVal input As String) As Boolean
		Return pwd = input
	End Function

	Public Shared Sub ew_Header(ByVal cache As Boolean)
		If Not cache Then HttpContext.Current.Response.Cache.SetCacheability(HttpCacheability.NoCache)
	End Sub

	Public Shared Function ew_BtnCaption(ByVal caption As String) As String
		Return caption
	End Function

	Public Shared Function ew_JsEncode2(ByVal value As Object) As String
		Return HttpUtility.JavaScriptStringEncode(Convert.ToString(value))
	End Function

	Public Shared Function ew_HtmlEncode(ByVal value As Object) As String
		Return HttpUtility.HtmlEncode(Convert.ToString(value))
	End Function

	' Page object
	Public Class AspNetMakerPage
		Public m_ParentPage As AspNetMaker9_Travel_System_Centralized
		Public m_Page As AspNetMakerPage
		Public m_PageID, m_PageObjName, m_PageObjTypeName As String

		Public ReadOnly Property ParentPage() As AspNetMaker9_Travel_System_Centralized
			Get
				Return m_ParentPage
			End Get
		End Property

		Public Security As cAdvancedSecurity

		' Page header and footer
		Public PageHeader As String = ""
		Public PageFooter As String = ""

		' Message
		Public Property Message() As String
			Get
				Return CStr(ew_Session("Travel_System_Centralized_Message"))
			End Get
			Set(ByVal v As String)
				Dim sMessage As String
				sMessage = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
				ew_AddMessage(sMessage, v)
				ew_Session("Travel_System_Centralized_Message") = sMessage
			End Set
		End Property

		' Failure Message
		Public Property FailureMessage() As String
			Get
				Return CStr(ew_Session("Travel_System_Centralized_Failure_Message"))
			End Get
			Set(ByVal v As String)
				Dim sMessage As String
				sMessage = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
				ew_AddMessage(sMessage, v)
				ew_Session("Travel_System_Centralized_Failure_Message") = sMessage
			End Set
		End Property

		' Success Message
		Public Property SuccessMessage() As String
			Get
				Return CStr(ew_Session("Travel_System_Centralized_Success_Message"))
			End Get
			Set(ByVal v As String)
				Dim sMessage As String
				sMessage = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
				ew_AddMessage(sMessage, v)
				ew_Session("Travel_System_Centralized_Success_Message") = sMessage
			End Set
		End Property

		' Show message 
		Public Sub ShowMessage()
			Dim sMessage As String
			sMessage = Message
			Message_Showing(sMessage, "")
			If ew_NotEmpty(sMessage) Then
				ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
				ew_Session("Travel_System_Centralized_Message") = "" ' Clear message
			End If
			Dim sSuccessMessage As String
			sSuccessMessage = SuccessMessage
			Message_Showing(sSuccessMessage, "success")
			If ew_NotEmpty(sSuccessMessage) Then
				ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
				ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message
			End If
			Dim sErrorMessage As String
			sErrorMessage = FailureMessage
			Message_Showing(sErrorMessage, "failure")
			If ew_NotEmpty(sErrorMessage) Then
				ew_Write("<p class=""ewErrorMessage"">" & sErrorMessage & "</p>")
				ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message
			End If
		End Sub

		' Show Page Header
		Public Sub ShowPageHeader()
			If ew_NotEmpty(PageHeader) Then ' Header exists, display
				ew_Write("<p class=""aspnetmaker"">" & PageHeader & "</p>")
			End If
		End Sub

		' Show Page Footer
		Public Sub ShowPageFooter()
			Dim sFooter As String
			sFooter = PageFooter
			Page_DataRendered(sFooter)
			If ew_NotEmpty(sFooter) Then ' Footer exists, display
				ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
			End If
		End Sub

		' Message Showing event
		'   $type = ''|'success'|'failure'
		Sub Message_Showing(ByRef msg As String, ByVal type As String)

		End Sub

		' Page Data Rendered event
		Sub Page_DataRendered(ByRef footer As String)

		End Sub

	End Class

	' Phrases of the language file
	Public Class cLanguage
		Private Phrases As New Dictionary(Of String, String)

		Public Sub New(ByVal APage As AspNetMakerPage)
			For Each sLine In File.ReadAllLines(HttpContext.Current.Server.MapPath("~/App_Data/english.txt"))
				Dim i = sLine.IndexOf("=")
				If i > 0 Then Phrases(sLine.Substring(0, i)) = sLine.Substring(i + 1)
			Next
		End Sub

		Public Function Phrase(ByVal Id As String) As String
			Phrase = ""
			Phrases.TryGetValue(Id, Phrase)
		End Function
	End Class

	' Database connection (connection string "Conn" of Web.config)
	Public Class cConnection
		Implements IDisposable
		Private TempReader As SqlDataReader

		Private Function Command(ByVal Sql As String, ByVal Params As OrderedDictionary) As SqlCommand
			Dim c As New SqlConnection(ConfigurationManager.ConnectionStrings("Conn").ConnectionString)
			c.Open()
			Command = New SqlCommand(Sql, c)
			If Params IsNot Nothing Then
				For Each p As DictionaryEntry In Params
					Command.Parameters.AddWithValue("@" & p.Key, p.Value)
				Next
			End If
		End Function

		' Execute a statement, return the rows affected
		Public Function Execute(ByVal Sql As String, ByVal Params As OrderedDictionary) As Integer
			Using Cmd = Command(Sql, Params), c = Cmd.Connection
				Return Cmd.ExecuteNonQuery()
			End Using
		End Function

		' Reader on a connection of its own, closed by CloseTempDataReader
		Public Function GetTempDataReader(ByVal Sql As String, Optional ByVal Params As OrderedDictionary = Nothing) As SqlDataReader
			CloseTempDataReader()
			TempReader = Command(Sql, Params).ExecuteReader(CommandBehavior.CloseConnection)
			Return TempReader
		End Function

		Public Sub CloseTempDataReader()
			If TempReader IsNot Nothing Then TempReader.Close()
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
			CloseTempDataReader()
		End Sub
	End Class

	' Sign-in state of the session
	Public Class cAdvancedSecurity

		Public Sub New(ByVal APage As AspNetMakerPage)
		End Sub

		Public ReadOnly Property CurrentUserName() As String
			Get
				Return ew_Session("Travel_System_Centralized_UserName")
			End Get
		End Property

		Public ReadOnly Property IsLoggedIn() As Boolean
			Get
				Return ew_NotEmpty(CurrentUserName)
			End Get
		End Property

		Public ReadOnly Property IsSysAdmin() As Boolean
			Get
				Return CBool(ew_Session("Travel_System_Centralized_SysAdmin"))
			End Get
		End Property

		' Sign in the administrator of Web.config or a user of the Users table
		Public Function ValidateUser(ByVal Username As String, ByVal Password As String) As Boolean
			Dim UserID As Object = Nothing
			Dim SysAdmin = Username = ConfigurationManager.AppSettings("AdminUsername") AndAlso ew_ComparePassword(ConfigurationManager.AppSettings("AdminPassword"), Password)
			If Not SysAdmin Then
				Dim Params As New OrderedDictionary
				Params.Add("Username", Username)
				Dim drUser = Conn.GetTempDataReader("SELECT * FROM [Users] WHERE [Username] = @Username", Params)
				If drUser.Read AndAlso ew_ComparePassword(Convert.ToString(drUser("Password")), Password) Then UserID = drUser("UserID")
				Conn.CloseTempDataReader()
				If UserID Is Nothing Then Return False
			End If
			ew_Session("Travel_System_Centralized_UserName") = Username
			ew_Session("Travel_System_Centralized_UserID") = UserID
			ew_Session("Travel_System_Centralized_SysAdmin") = SysAdmin
			Return True
		End Function

		' Sign in again from the cookie that the login page writes
		Public Sub AutoLogin()
			Dim c = HttpContext.Current.Request.Cookies("Travel_System_Centralized")
			If c IsNot Nothing Then ValidateUser(c("Username"), c("Password"))
		End Sub

		' No user levels: a signed-in user has every right on each table
		Public Sub LoadCurrentUserLevel(ByVal Table As String)
		End Sub
	End Class

	' The Users table
	Public Class cUsers
		Implements IDisposable
		Public CurrentFilter As String = ""

		Public Sub New(ByVal APage As AspNetMakerPage)
		End Sub

		Public ReadOnly Property SQL() As String
			Get
				Return "SELECT * FROM [Users]" & If(CurrentFilter <> "", " WHERE " & CurrentFilter, "")
			End Get
		End Property

		' Update the rows of CurrentFilter with the values of Rs, return the rows changed
		Public Function Update(ByVal Rs As OrderedDictionary) As Integer
			Dim sSet = ""
			For Each k As String In Rs.Keys
				sSet &= If(sSet = "", "", ", ") & "[" & k & "] = @" & k
			Next
			Return Conn.Execute("UPDATE [Users] SET " & sSet & " WHERE " & CurrentFilter, Rs)
		End Function

		Public Sub Dispose() Implements IDisposable.Dispose
		End Sub
	End Class

	Public Class cEmail
	End Class

End Class
