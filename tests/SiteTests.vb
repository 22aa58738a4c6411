Imports System.Net
Imports System.Net.Http
Imports Xunit

' Drives the started site over HTTP as a browser would (start it with ./start.sh)
Public Class SiteTests
    Shared ReadOnly Site As New Uri("http://127.0.0.1:8080/Admin/")

    Class Browser
        Public Cookies As New CookieContainer
        Public Client As New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies}) With {.BaseAddress = Site}
        Public Page, Html As String

        Sub [Get](url As String)
            Answer(Client.GetAsync(url).Result)
        End Sub

        ' Posts the form fields, given as name, value, name, value...
        Sub Post(url As String, ParamArray fields() As String)
            Dim form As New Dictionary(Of String, String)
            For i = 0 To fields.Length - 1 Step 2
                form(fields(i)) = fields(i + 1)
            Next
            Answer(Client.PostAsync(url, New FormUrlEncodedContent(form)).Result)
        End Sub

        Private Sub Answer(r As HttpResponseMessage)
            Assert.True(r.IsSuccessStatusCode, r.Content.ReadAsStringAsync().Result)
            Page = r.RequestMessage.RequestUri.Segments.Last()
            Html = r.Content.ReadAsStringAsync().Result
        End Sub

        Sub SignIn(user As String, password As String, Optional remember As String = "")
            Post("login.aspx", "username", user, "password", password, "rememberme", remember)
        End Sub
    End Class

    Shared Function SignedIn(user As String, password As String) As Browser
        SignedIn = New Browser
        SignedIn.SignIn(user, password)
        Assert.Equal("default.aspx", SignedIn.Page)
    End Function

    <Fact>
    Sub AnonymousVisitToChangePasswordGoesToLogin()
        Dim b As New Browser
        b.Get("changepwd.aspx")
        Assert.Equal("login.aspx", b.Page)
    End Sub

    <Fact>
    Sub ChangePassword()
        Dim b = SignedIn("bob", "bob123")
        b.Post("changepwd.aspx", "opwd", "bob123", "npwd", "bob456", "cpwd", "bob456")
        Assert.Equal("default.aspx", b.Page)
        Assert.Contains("Your password has been changed", b.Html)
        SignedIn("bob", "bob456")
        Dim old As New Browser
        old.SignIn("bob", "bob123")
        Assert.Equal("login.aspx", old.Page)
    End Sub

    <Fact>
    Sub ChangePasswordRefusals()
        Dim b = SignedIn("alice", "alice123")
        b.Post("changepwd.aspx", "opwd", "", "npwd", "x", "cpwd", "x")
        Assert.Contains("Please enter old password", b.Html)
        b.Post("changepwd.aspx", "opwd", "alice123", "npwd", "", "cpwd", "")
        Assert.Contains("Please enter new password", b.Html)
        b.Post("changepwd.aspx", "opwd", "alice123", "npwd", "x", "cpwd", "y")
        Assert.Contains("Mismatch password", b.Html)
        b.Post("changepwd.aspx", "opwd", "wrong", "npwd", "x", "cpwd", "x")
        Assert.Equal("changepwd.aspx", b.Page)
        Assert.Contains("Incorrect old password", b.Html)
        SignedIn("alice", "alice123")
    End Sub

    <Fact>
    Sub SignIn()
        Dim b As New Browser
        b.SignIn("alice", "wrong")
        Assert.Equal("login.aspx", b.Page)
        Assert.Contains("Incorrect user name or password", b.Html)
        b.SignIn("", "")
        Assert.Contains("Incorrect user name or password", b.Html)

        Dim admin = SignedIn("admin", "master")
        admin.Get("changepwd.aspx")
        Assert.Equal("login.aspx", admin.Page)

        ' A new session with only the remember-me cookie is signed in by AutoLogin
        Dim remembered As New Browser
        remembered.SignIn("alice", "alice123", "1")
        Dim later As New Browser
        For Each c As Cookie In remembered.Cookies.GetAllCookies()
            If c.Name <> "ASP.NET_SessionId" Then later.Cookies.Add(c)
        Next
        later.Get("changepwd.aspx")
        Assert.Equal("changepwd.aspx", later.Page)
    End Sub

    <Fact>
    Sub EditUser()
        Dim b = SignedIn("carol", "carol123")
        b.Get("Cus_View_Usersedit.aspx?UserID=3")
        Assert.Contains("value=""Carol White""", b.Html)
        b.Post("Cus_View_Usersedit.aspx?UserID=3", "x_UserID", "3", "x_FullName", "Carol White", "x_JobTitle", "Director",
               "x_zEmail", "carol@example.com", "x_Mobile", "0499 999 999", "x_Username", "carol", "x_Password", "carol123")
        Assert.Equal("default.aspx", b.Page)
        Assert.Contains("Update succeeded", b.Html)
        b.Get("Cus_View_Usersedit.aspx?UserID=3")
        Assert.Contains("value=""Director""", b.Html)
        Assert.Contains("value=""0499 999 999""", b.Html)
    End Sub

    <Fact>
    Sub EditUserRefusals()
        Dim b = SignedIn("alice", "alice123")
        b.Post("Cus_View_Usersedit.aspx?UserID=1", "x_UserID", "1", "x_FullName", "", "x_JobTitle", "Changed",
               "x_zEmail", "not-an-email", "x_Mobile", "1", "x_Username", "alice", "x_Password", "alice123")
        Assert.Equal("Cus_View_Usersedit.aspx", b.Page)
        Assert.Contains("Please enter required field - Full Name", b.Html)
        Assert.Contains("Incorrect email", b.Html)
        b.Get("Cus_View_Usersedit.aspx?UserID=1")
        Assert.Contains("value=""Travel Officer""", b.Html)

        b.Get("Cus_View_Usersedit.aspx?UserID=99")
        Assert.Equal("default.aspx", b.Page)
        Assert.Contains("No records found", b.Html)
    End Sub
End Class
