Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
Public Class doctorlogin_aspx
    Inherits Global.Login
    Implements System.Web.SessionState.IRequiresSessionState

    Private Shared __initialized As Boolean

    Private Shared __stringResource As Object

    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/DoctorLogin.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/DoctorLogin.aspx"
            dependencies(1) = "~/DoctorLogin.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildTitleControl() As HtmlTitle
        Dim title As New HtmlTitle()
        Dim accessor As IParserAccessor = title
        accessor.AddParsedSubObject(New LiteralControl("Ellíder EMR - Web Enabled EMR System"))
        Return title
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildViewportMetaControl() As HtmlMeta
        Dim meta As New HtmlMeta()
        meta.Name = "viewport"
        meta.Content = "width=device-width, initial-scale=1.0"
        Return meta
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildDescriptionMetaControl() As HtmlMeta
        Dim meta As New HtmlMeta()
        meta.Name = "description"
        meta.Content = "Ellíder CAS - Centralised Appointment System"
        Return meta
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildAuthorMetaControl() As HtmlMeta
        Dim meta As New HtmlMeta()
        meta.Name = "author"
        meta.Content = "Cylaza Info Solutions Pvt. Ltd."
        Return meta
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildStyleLinkControl() As HtmlLink
        Dim link As New HtmlLink()
        link.Href = "CSS/bluestyle.css"
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildFormsStyleLinkControl() As HtmlLink
        Dim link As New HtmlLink()
        link.Href = "CSS/StyleForms.css"
        DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildIconLinkControl() As HtmlLink
        Dim link As New HtmlLink()
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
        link.Href = "img/favicon.ico"
        Return link
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildJQueryUiLinkControl() As HtmlLink
        Dim link As New HtmlLink()
        link.Href = "jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildHeadControl() As HtmlHead
        Dim head As New HtmlHead("head")
        Dim accessor As IParserAccessor = head
        accessor.AddParsedSubObject(BuildTitleControl())
        accessor.AddParsedSubObject(New LiteralControl(vbCrLf & "   <!-- "))
        accessor.AddParsedSubObject(BuildViewportMetaControl())
        accessor.AddParsedSubObject(New LiteralControl("-->" & vbCrLf & "    "))
        accessor.AddParsedSubObject(BuildDescriptionMetaControl())
        accessor.AddParsedSubObject(BuildAuthorMetaControl())
        accessor.AddParsedSubObject(BuildStyleLinkControl())
        accessor.AddParsedSubObject(BuildFormsStyleLinkControl())
        accessor.AddParsedSubObject(BuildIconLinkControl())
        accessor.AddParsedSubObject(New LiteralControl(vbCrLf & " " & vbCrLf & "  <!--<script src=""assets/js/jquery.js""></script>-->" & vbCrLf & "  "))
        accessor.AddParsedSubObject(BuildJQueryUiLinkControl())
        accessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 911, True))
        Return head
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildScriptManager1() As ScriptManager
        Dim manager As New ScriptManager()
        Me.ScriptManager1 = manager
        manager.ID = "ScriptManager1"
        Return manager
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildDivMessage() As HtmlGenericControl
        Dim div As New HtmlGenericControl("div")
        Me.divMessage = div
        DirectCast(div, IAttributeAccessor).SetAttribute("class", "divMessage")
        div.ID = "divMessage"
        Return div
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildTxtUsername() As HtmlInputText
        Dim input As New HtmlInputText()
        Me.txtUsername = input
        input.TemplateControl = Me
        DirectCast(input, IAttributeAccessor).SetAttribute("type", "text")
        input.Name = "txtUsername"
        input.ID = "txtUsername"
        DirectCast(input, IAttributeAccessor).SetAttribute("autofocus", "")
        DirectCast(input, IAttributeAccessor).SetAttribute("style", "width:70%; outline:medium none")
        Return input
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildTxtPassword() As HtmlInputPassword
        Dim input As New HtmlInputPassword()
        Me.txtPassword = input
        input.TemplateControl = Me
        DirectCast(input, IAttributeAccessor).SetAttribute("type", "password")
        input.Name = "txtPassword"
        input.ID = "txtPassword"
        DirectCast(input, IAttributeAccessor).SetAttribute("style", "width:70%;outline:medium none")
        Return input
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildBtnLogin() As HtmlInputSubmit
        Dim button As New HtmlInputSubmit()
        Me.btnLogin = button
        button.TemplateControl = Me
        DirectCast(button, IAttributeAccessor).SetAttribute("type", "submit")
        button.Value = "Login"
        DirectCast(button, IAttributeAccessor).SetAttribute("class", "btnNormal")
        button.Name = "btnLogin"
        button.ID = "btnLogin"
        DirectCast(button, IAttributeAccessor).SetAttribute("style", "outline:medium none; height: 30px;width: 150px;")
        DirectCast(button, IAttributeAccessor).SetAttribute("onclick", "return btnLogin_onclick()")
        Return button
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub BuildUpdatePanelContent(ByVal container As Control)
        Dim usernameInput As HtmlInputText
        Dim passwordInput As HtmlInputPassword
        Dim loginButton As HtmlInputSubmit
        Dim accessor As IParserAccessor = container
        accessor.AddParsedSubObject(New LiteralControl("            " & vbCrLf & "          <table style=""width:60%"" cellpadding=""5px"">" & vbCrLf & "            <tr>" & vbCrLf & "                <td>User Name" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                    "))
        usernameInput = BuildTxtUsername()
        accessor.AddParsedSubObject(usernameInput)
        accessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>Password" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>    " & vbCrLf & "                    "))
        passwordInput = BuildTxtPassword()
        accessor.AddParsedSubObject(passwordInput)
        accessor.AddParsedSubObject(New LiteralControl(vbTab & vbCrLf & "                </td>" & vbCrLf & "            </tr>   " & vbCrLf & "            <tr>" & vbCrLf & "                <td style=""padding-top:5px;"">    " & vbCrLf & "                    "))
        loginButton = BuildBtnLogin()
        accessor.AddParsedSubObject(loginButton)
        accessor.AddParsedSubObject(New LiteralControl(vbTab & vbCrLf & "                </td>" & vbCrLf & "            </tr>           " & vbCrLf & "        </table>" & vbCrLf & "        <img src=""img/DoctorLogin.png"" style=""margin-left: 100px;position: absolute;margin-top: -102px;right: 40px;"" />" & vbCrLf & "        "))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildUpdatepanel1() As UpdatePanel
        Dim panel As New UpdatePanel()
        Me.Updatepanel1 = panel
        panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildUpdatePanelContent))
        panel.ID = "Updatepanel1"
        Return panel
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function BuildForm1() As HtmlForm
        Dim form As New HtmlForm()
        Me.form1 = form
        form.ID = "form1"
        Dim manager As ScriptManager
        Dim messageDiv As HtmlGenericControl
        Dim panel As UpdatePanel
        Dim accessor As IParserAccessor = form
        accessor.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        manager = BuildScriptManager1()
        accessor.AddParsedSubObject(manager)
        accessor.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""LoginDiv"">" & vbCrLf & "         "))
        messageDiv = BuildDivMessage()
        accessor.AddParsedSubObject(messageDiv)
        accessor.AddParsedSubObject(New LiteralControl(vbCrLf & "         "))
        panel = BuildUpdatepanel1()
        accessor.AddParsedSubObject(panel)
        accessor.AddParsedSubObject(New LiteralControl(vbCrLf & "       " & vbCrLf & "    </div>" & vbCrLf & "    <div id=""DisplayDiv"">" & vbCrLf & "    " & vbCrLf & "    <img src=""img/Side01.png"" />" & vbCrLf & "    </div>" & vbCrLf & "    "))
        Return form
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub BuildControlTree(ByVal page As doctorlogin_aspx)
        InitializeCulture()
        Dim accessor As IParserAccessor = page
        accessor.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        accessor.AddParsedSubObject(BuildHeadControl())
        accessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(911, 398, True))
        accessor.AddParsedSubObject(BuildForm1())
        accessor.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -401654431
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
