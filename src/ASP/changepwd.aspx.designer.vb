Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class _changepwd
        Inherits Global._changepwd

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Admin/changepwd.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(5) As String
                dependencies(0) = "~/Admin/changepwd.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/changepwd.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent(ByVal __ctrl As Control)
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
        End Sub

        Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(__w, 17919, 1072, True)
            __w.Write(vbCrLf & "changepwd.ValidateRequired = true;" & vbCrLf)
            __w.Write(vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf & "<p class=""aspnetmaker ewTitle"">")
            __w.Write(Language.Phrase("ChangePwdPage"))
            __w.Write("</p>" & vbCrLf)
            changepwd.ShowPageHeader()
            changepwd.ShowMessage()
            __w.Write(vbCrLf & "<form method=""post"" onsubmit=""return changepwd.ValidateForm(this);"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""4"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td><span class=""aspnetmaker"">")
            __w.Write(Language.Phrase("OldPassword"))
            __w.Write("</span></td>" & vbCrLf & vbTab & vbTab & "<td><span class=""aspnetmaker""><input type=""password"" name=""opwd"" id=""opwd"" size=""20"" /></span></td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td><span class=""aspnetmaker"">")
            __w.Write(Language.Phrase("NewPassword"))
            __w.Write("</span></td>" & vbCrLf & vbTab & vbTab & "<td><span class=""aspnetmaker""><input type=""password"" name=""npwd"" id=""npwd"" size=""20"" /></span></td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td><span class=""aspnetmaker"">")
            __w.Write(Language.Phrase("ConfirmPassword"))
            __w.Write("</span></td>" & vbCrLf & vbTab & vbTab & "<td><span class=""aspnetmaker""><input type=""password"" name=""cpwd"" id=""cpwd"" size=""20"" /></span></td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><span class=""aspnetmaker""><input type=""submit"" name=""submit"" id=""submit"" value=""")
            __w.Write(ew_BtnCaption(Language.Phrase("ChangePwdBtn")))
            __w.Write(""" /></span></td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf & "<br />" & vbCrLf)
            changepwd.ShowPageFooter()
            __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As _changepwd)
            __ctrl.CodePage = 65001
            __ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -828443971
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
