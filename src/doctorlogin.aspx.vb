Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core

Public Class Login
    Inherits System.Web.UI.Page

    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents divMessage As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents txtUsername As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtPassword As Global.System.Web.UI.HtmlControls.HtmlInputPassword
    Protected WithEvents btnLogin As Global.System.Web.UI.HtmlControls.HtmlInputSubmit
    Protected WithEvents Updatepanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Runs on every request, postbacks included, because it handles the button's Load event. Only
    ''' a first, non-postback request goes on to handle a logout or a sign-on posted from another
    ''' page.
    ''' </summary>
    Protected Sub btnLogin_Load(sender As Object, e As EventArgs) Handles btnLogin.Load
        ' A full postback, so that divMessage, outside Updatepanel1, shows the message
        ScriptManager1.RegisterPostBackControl(btnLogin)
        If Not IsPostBack Then
            ' A Logout value of 1 ends the whole session and shows the blank login form. Nothing
            ' else is done on that request.
            If Request("Logout") = 1 Then
                Session.Abandon()
            Else
                Dim objGenFunctions As New GenFunction
                ' Sign-on data comes in the txtUData and txtPData form fields. These arrive only
                ' when another page posts straight here, since IsPostBack is then still false.
                If Not Request.Form("txtUData") = "" Then
                    Dim un, pw, sKey As String
                    un = Request.Form("txtUData")
                    pw = Request.Form("txtPData")
                    ' Both fields are decrypted with the same SignOnKey from the application
                    ' settings.
                    sKey = ConfigurationManager.AppSettings("SignOnKey")
                    un = objGenFunctions.GetDecriptData(un, sKey)
                    ' The decrypted user name is put in the text box, so it is still there if the
                    ' sign-on is refused.
                    txtUsername.Value = un
                    pw = objGenFunctions.GetDecriptData(pw, sKey)
                    Dim objColumnDef As Criteria
                    Dim objHospitalColln As HospitalBLL
                    Dim objHospitalDto As HospitalDto
                    Dim objUserProfileDto As New UserProfileDto
                    Dim objUserProfileBLL As New UserProfileBLL
                    Dim objUserRightsDto As New UserRightsDto
                    objHospitalColln = New HospitalBLL
                    objHospitalDto = New HospitalDto
                    objColumnDef = New Criteria
                    Try
                        objUserProfileDto = objUserProfileBLL.ValidateUser(un, pw)
                        ' An empty UserCode from ValidateUser means the name and password were not
                        ' accepted.
                        If objUserProfileDto.UserCode <> "" Then
                            ' The Criteria is empty, so the first hospital row returned is used.
                            ' ElementAtOrDefault gives Nothing when no row exists.
                            objHospitalDto = objHospitalColln.Retrieve(objColumnDef).ElementAtOrDefault(0)
                            ' Only a profile with a doctor code, or the user named DSOFT, may go
                            ' on. Any other valid user is refused through the exception below.
                            If objUserProfileDto.DoctorCode <> "" Or objUserProfileDto.UserName = "DSOFT" Then
                                Session("UserCode") = objUserProfileDto.UserCode
                                Session("UserName") = objUserProfileDto.UserName
                                Session("UserRealName") = objUserProfileDto.UserRealName
                                Session("Designation") = objUserProfileDto.UserDesignation
                                Session("grpID") = objUserProfileDto.GroupCode
                                Session("Pwd") = objUserProfileDto.UserPassword
                                Session("DoCode") = objUserProfileDto.DoctorCode
                                Session("HoCode") = objHospitalDto.HospitalCode
                                Session("LockSession") = "N"
                                ' Passing False means the thread is not aborted. So no
                                ' ThreadAbortException reaches the Catch block and overwrites
                                ' divMessage.
                                Response.Redirect("EMR/DoctorHome.aspx", False)
                            Else
                                ' Thrown only so that the Catch block shows this text in
                                ' divMessage.
                                Throw New Exception("You have no right to login as a doctor")
                            End If

                        Else
                            ' On refused credentials the session keys are blanked. Unlike
                            ' ValidateUser, this branch leaves LockSession unchanged, and no
                            ' message is shown.
                            Session("UserCode") = ""
                            Session("UserName") = ""
                            Session("Designation") = ""
                            Session("UserRealName") = ""
                            Session("HoCode") = ""
                            Session("grpID") = ""
                            Session("Pwd") = ""
                            Session("DoCode") = ""
                        End If
                    Catch ex As Exception
                        ' Setting display to block makes the hidden message box visible for this
                        ' response.
                        divMessage.InnerText = ex.Message
                        divMessage.Style("display") = "block"
                    End Try
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A manual login uses the typed values as they are, with no decryption. It goes through the
    ''' same checks as the sign-on path.
    ''' </summary>
    Protected Sub btnLogin_ServerClick(sender As Object, e As EventArgs) Handles btnLogin.ServerClick
        Dim un, pw As String
        un = txtUsername.Value
        pw = txtPassword.Value
        ValidateUser(un, pw)
    End Sub
#Region "METHODS"
    ''' <summary>
    ''' Returns True whenever no exception occurs, including refused credentials. False means an
    ''' exception was logged and shown. The click handler ignores the result.
    ''' </summary>
    Private Function ValidateUser(ByVal sUserName As String, ByVal sPassword As String) As Boolean
        Dim objGenfun As New GenFunction
        Dim objColumnDef As Criteria
        Dim objHospitalColln As HospitalBLL
        Dim objHospitalDto As HospitalDto
        Dim objUserProfileDto As New UserProfileDto
        Dim objUserProfileBLL As New UserProfileBLL
        objHospitalColln = New HospitalBLL
        objHospitalDto = New HospitalDto
        Dim objUserRightsDto As New UserRightsDto
        objColumnDef = New Criteria
        Try
            objUserProfileDto = objUserProfileBLL.ValidateUser(sUserName, sPassword)
            If objUserProfileDto.UserCode <> "" Then
                objHospitalDto = objHospitalColln.Retrieve(objColumnDef).ElementAtOrDefault(0)
                ' For example, a profile with UserName DSOFT and an empty DoctorCode passes. A
                ' profile with a DoctorCode and any other name also passes.
                If objUserProfileDto.DoctorCode <> "" Or objUserProfileDto.UserName = "DSOFT" Then
                    Session("UserCode") = objUserProfileDto.UserCode
                    Session("UserName") = objUserProfileDto.UserName
                    Session("UserRealName") = objUserProfileDto.UserRealName
                    Session("Designation") = objUserProfileDto.UserDesignation
                    Session("grpID") = objUserProfileDto.GroupCode
                    Session("Pwd") = objUserProfileDto.UserPassword
                    Session("DoCode") = objUserProfileDto.DoctorCode
                    Session("HoCode") = objHospitalDto.HospitalCode
                    Session("LockSession") = "N"
                    Response.Redirect("EMR/DoctorHome.aspx", False)
                Else
                    Throw New Exception("You have no right to login as a doctor")
                End If

            Else
                ' Blanking every key keeps an earlier user's values out of a session after a
                ' refused login, but no message tells the user why.
                Session("UserCode") = ""
                Session("UserName") = ""
                Session("UserRealName") = ""
                Session("Designation") = ""
                Session("HoCode") = ""
                Session("grpID") = ""
                Session("Pwd") = ""
                Session("DoCode") = ""
                Session("LockSession") = "N"
            End If

            Return True
        Catch ex As Exception
            ' The log entry holds the method name, the exception message and the raw request URL,
            ' and the exception itself is passed along.
            objGenfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            divMessage.InnerText = ex.Message
            divMessage.Style("display") = "block"
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Shows or hides divMessage through jQuery on the client rather than by setting server
    ''' properties.
    ''' </summary>
    Private Sub ShowMessage(ByVal Visible As Boolean, Optional ByVal sMessage As String = "", Optional AutoHide As Boolean = True)
        Dim scriptstr As String = ""
        If Visible Then
            scriptstr = "$('#divMessage').stop(true,true).fadeIn('slow');"
            scriptstr = scriptstr & "$('#divMessage').html('" & sMessage & "');"
            ' With AutoHide the message fades out after 6000 ms. Otherwise it stays until hidden.
            If AutoHide Then scriptstr = scriptstr & "$('#divMessage').stop(true,true).delay(6000).fadeOut('slow');"
        Else
            scriptstr = "$('#divMessage').hide('slow');"
        End If
        ' The key is the current time to the second. A second call in the same second has the same
        ' type and key, so its script is not registered.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, DateTime.Now.ToString("yyyyMMddHHmmss"), scriptstr, True)
    End Sub
#End Region
End Class
