' Wraps the SharePoint ASMX web services (Lists, Webs, UserGroup and Authentication) for one site
' URL held in ServerPath, with the target list chosen by ListGUID or ListName. Each Connect method
' normalizes the URL, creates its service proxy, attaches credentials (a forms cookie, a Windows
' network credential or an Office 365 claims cookie), and makes a probe call. If the probe fails,
' it loops through the login dialog until the call succeeds, the user cancels or the network check
' fails. The data methods connect lazily when their proxy field is Nothing, or force a reconnect
' by clearing it first. They then read the returned XML by attribute name or by child position.
' Errors go to subGlobalErrorHandler, and each function then returns whatever result it had
' assigned before the failure.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Web.Services.Protocols
Imports System.Net

Public Class cSharePointConnection
    ''' <summary>
    ''' Proxy fields are created by the Connect methods and by FormBasedLogin. A Nothing value makes
    ''' the data methods call ConnectLists or ConnectWebs first, and several methods set
    ''' objSOAPLists to Nothing on purpose to force a fresh connection.
    ''' </summary>
    Public objSOAPLists As ListService.Lists
    Public objSOAPWebs As WebsService.Webs
    Public objSOAPUserGroup As UsersService.UserGroup
    Public objFormAuthentication As FormAuthenticationService.Authentication

    Public ServerPath As String
    Public ListName As String
    ''' <summary>
    ''' Every list operation uses ListGUID when it is non-empty and falls back to ListName
    ''' otherwise, so a leftover GUID takes precedence over a newly set name.
    ''' </summary>
    Public ListGUID As String

    ''' <summary>
    ''' Assigned from the proxy's UserAgent when ConnectLists or ConnectWebs leaves its login loop
    ''' normally.
    ''' </summary>
    Dim ConnectionError As String

    ''' <summary>
    ''' Cookies from a successful forms login. Once this is non-Nothing, AuthenticateCredential
    ''' reuses it for every later proxy and does not log in again; a failed login leaves it Nothing,
    ''' so the next call tries again.
    ''' </summary>
    Dim objCookieContainer As CookieContainer

    Private Sub SetValidServerURL()
        If Right(ServerPath, 1) <> "/" Then
            ServerPath = ServerPath & "/"
        End If
        ServerPath = LCase(ServerPath)
        ' The scheme is added only when the string is at least 8 characters long after the slash
        ' is appended, so a short value such as "srv/" is left without a scheme.
        If Len(ServerPath) >= 8 Then
            If Left(ServerPath, 7) = "http://" Then
            ElseIf Left(ServerPath, 8) = "https://" Then
            Else
                ServerPath = "http://" & ServerPath
            End If
        End If
    End Sub

    ''' <summary>
    ''' Logs in through the site's authentication.asmx with the current UserName and Password. It
    ''' returns the session cookie container on success and Nothing on any failure, which lets
    ''' AuthenticateCredential decide how to fall back.
    ''' </summary>
    Public Function FormBasedLogin(Optional ByVal blnWSDL As Boolean = True) As CookieContainer
        On Error GoTo Err_Handler

        SetValidServerURL()

        objFormAuthentication = New FormAuthenticationService.Authentication
        Dim blnFormAuthenticationEnabled As Boolean
        Dim strFormAuthenticationWSDL As String = ""
        Dim objCredential As CookieContainer

        blnFormAuthenticationEnabled = True

        ' The endpoint is built from the normalized ServerPath, so SetValidServerURL must run
        ' before this point.
        strFormAuthenticationWSDL = ServerPath & "_vti_bin/authentication.asmx"
        objFormAuthentication.Url = strFormAuthenticationWSDL
        objCredential = GetFormBasedCredential(strFormAuthenticationWSDL, objFormAuthentication, UserName, Password)

        Return objCredential
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description & vbNewLine & vbNewLine & "strURL=" & strFormAuthenticationWSDL, Err.Number, Erl(), "SharePointObject.FormBasedLogin")
        Return objCredential
    End Function

    'Function to get CookieContainer for form based Sharepoint site using ASMX Web Service 
    Public Function GetFormBasedCredential(ByVal targetSite As String, ByVal objFormAuthentication As FormAuthenticationService.Authentication, ByVal strUserName As String, ByVal strPassword As String) As CookieContainer
        On Error GoTo Err_Handler
        ' A fresh container is set so that the cookie issued by Login is stored there; this same
        ' object is what the function returns.
        objFormAuthentication.CookieContainer = New CookieContainer()
        objFormAuthentication.AllowAutoRedirect = True
        ' With Resume Next active, an exception from Login leaves objLoginResult as Nothing, and
        ' the method treats that like a rejected login instead of jumping to the handler.
        On Error Resume Next
        Dim objLoginResult As FormAuthenticationService.LoginResult = objFormAuthentication.Login(strUserName, strPassword)
        If Not objLoginResult Is Nothing Then
            ' Only the NoError code returns cookies. Any other login error code returns Nothing,
            ' which makes Auto mode fall back to a network credential.
            If objLoginResult.ErrorCode = FormAuthenticationService.LoginErrorCode.NoError Then
                GetFormBasedCredential = objFormAuthentication.CookieContainer
            Else
                GetFormBasedCredential = Nothing
            End If
        Else
            GetFormBasedCredential = Nothing
        End If
        ' Clears any error swallowed above so that callers testing Err.Number do not see it.
        Err.Clear()
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetFormBasedCredential")
        Return GetFormBasedCredential
    End Function

    ''' <summary>
    ''' objSOAP is late-bound (Option Strict Off), so any proxy that exposes CookieContainer and
    ''' Credentials can be passed. Auto mode tries the forms cookie first and uses a
    ''' NetworkCredential if no cookie is available. Forms mode attaches only the cookie, and
    ''' attaches nothing if the login failed. NTLM mode attaches only the credential. Any other mode
    ''' leaves the proxy unchanged.
    ''' </summary>
    Public Sub AuthenticateCredential(ByRef objSOAP As Object)
        On Error GoTo Err_Handler
        If AuthenticationMode = SPAuthenticationMode.Auto Then
            ' The forms login runs only while no cookie is cached, so a cached cookie is kept even
            ' if UserName or Password change later.
            If objCookieContainer Is Nothing Then
                objCookieContainer = FormBasedLogin(True)
            End If
            If Not objCookieContainer Is Nothing Then
                objSOAP.CookieContainer = objCookieContainer
            Else
                objSOAP.Credentials = New System.Net.NetworkCredential(UserName, Password)
            End If
        ElseIf AuthenticationMode = SPAuthenticationMode.Forms Then
            If objCookieContainer Is Nothing Then
                objCookieContainer = FormBasedLogin(True)
            End If
            If Not objCookieContainer Is Nothing Then
                objSOAP.CookieContainer = objCookieContainer
            End If
        ElseIf AuthenticationMode = SPAuthenticationMode.NTLM Then
            objSOAP.Credentials = New System.Net.NetworkCredential(UserName, Password)
        End If
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.AuthenticateCredential")
    End Sub

    ''' <summary>
    ''' Returns either the SharePoint user ID or an e-mail address for strUserEmailAddress, by
    ''' reading the site's user collection. It returns an empty string when the network check fails
    ''' or the user cancels the login dialog. The result stays unassigned when the request fails
    ''' with an error number other than 5.
    ''' </summary>
    Public Function ConnectUser(ByVal strUserEmailAddress As String, Optional ByVal blnWSDL As Boolean = True, Optional ByVal blnReturnEmailAddress As Boolean = False) As String
        On Error GoTo Err_Handler

        SetValidServerURL()

        objSOAPUserGroup = New UsersService.UserGroup

        Dim blnFound As Boolean

        Dim strWSDL As String = ""
        Dim objResponse As XmlNode

        blnFound = True

        ' blnWSDL only decides whether "?WSDL" is appended to the usergroup.asmx URL.
        If blnWSDL Then
            strWSDL = ServerPath & "_vti_bin/usergroup.asmx?WSDL"
        Else
            strWSDL = ServerPath & "_vti_bin/usergroup.asmx"
        End If

        objSOAPUserGroup.Url = strWSDL

        ' ReadCredential runs once, before the first attempt. After that, the loop works with
        ' whatever UserName and Password hold, including values changed by the login dialog.
        ReadCredential(ServerPath)
        While True
            ' Office 365 sites get a claims cookie, and other sites go through
            ' AuthenticateCredential. An empty UserName sends the request with no explicit
            ' credentials.
            If IsOffice365Site(ServerPath) = False Then
                If UserName <> "" Then
                    AuthenticateCredential(objSOAPUserGroup)
                End If
            Else
                If UserName <> "" Then
                    blnFound = GetOffice365ClaimClientCookie(ServerPath, objSOAPUserGroup, UserName, Password)
                    If blnFound = False Then
                        ' If no claims cookie could be obtained, the request is skipped and
                        ' control goes straight to the network check and the login prompt.
                        GoTo Skip_GestCollectionFromSite
                    End If
                End If
            End If
            ' Resume Next turns a failed request into an Err.Number check. Error 5 falls through
            ' to the network check and the prompt, 0 is success, and any other number ends the
            ' loop with no result assigned.
            On Error Resume Next
            objResponse = objSOAPUserGroup.GetUserCollectionFromSite()
            If Err.Number = 5 Then
            ElseIf Err.Number = 0 Then
                'No Error encountered
                If blnReturnEmailAddress Then
                    ' With blnReturnEmailAddress set, the input is matched as a user name against
                    ' the formatted Name attribute and the Email is returned. Otherwise it is
                    ' matched against Email or Name, and the ID is returned.
                    ConnectUser = GetSharePointUserEmailFromUserName(objResponse, strUserEmailAddress)
                Else
                    ConnectUser = GetSharePointUserLogin(objResponse, strUserEmailAddress)
                End If
                ' Credentials are saved only after a request has succeeded, so rejected
                ' credentials are never stored.
                If RememberCredential Then
                    SaveCredential(ServerPath)
                End If
                Exit While
            Else
                Exit While
            End If
Skip_GestCollectionFromSite:
            ' Before prompting, an unavailable network ends the attempt with an empty result. The
            ' shared blnDisconnectedNetworkMessageDisplayed flag limits the message box to one
            ' display for as long as the flag stays set.
            If IsOutsideNetworkAvailable() = False Then
                If blnDisconnectedNetworkMessageDisplayed = False Then
                    blnDisconnectedNetworkMessageDisplayed = True
                    MsgBox("It seems either the system is disconnected from the network or the site '" & LCase(ServerPath) & "' is unavailable!" & vbNewLine & vbNewLine & _
                       "Review your network connectivity and try back again later.", MsgBoxStyle.Critical, "Team TimeSheet")
                End If
                ConnectUser = ""
                Exit Function
            End If
            ' Clears the error left by the failed request and restores the handler, because Resume
            ' Next is still active at this point.
            Err.Clear()
            On Error GoTo Err_Handler
            ' The "Invalid Username or Password" warning appears only when a user name was already
            ' tried, so the first prompt for an anonymous attempt shows no warning.
            Dim frmLogin As New login
            frmLogin.Text = "Connect to '" & TrimServerDisplayName(ServerPath) & "'."
            frmLogin.lblConnectingTo.Text = "Connecting to " & TrimServerDisplayName(ServerPath)
            If UserName <> "" Then
                frmLogin.lblwarning.Text = "Invalid Username or Password"
            Else
                frmLogin.lblwarning.Text = ""
            End If

            frmLogin.ShowDialog()
            ' The loop reads Cancelled and UserName after ShowDialog returns. Not cancelled with a
            ' user name means retry with the new credentials, not cancelled with an empty name
            ' ends the loop, and cancelled returns an empty string.
            If Cancelled = False Then
                If UserName <> "" Then
                Else
                    Exit While
                End If
            Else
                ConnectUser = ""
                Exit While
            End If
        End While

        Err.Clear()
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description & vbNewLine & vbNewLine & "strURL=" & strWSDL, Err.Number, Erl(), "SharePointObject.ConnectUser")
        Return ConnectUser
    End Function

    Public Function GetSharePointUserLogin(ByVal objResponse As XmlNode, ByVal strUserEmalAddress As String) As String
        On Error GoTo Err_Handler

        Dim xmlAttribute As XmlAttribute
        Dim xmlNodes As XmlNode
        Dim blnMatchEmailAddress As Boolean

        Dim strUserLogin As String = ""

        blnMatchEmailAddress = False

        If objResponse.HasChildNodes Then
            For Each xmlNodes In objResponse.FirstChild.ChildNodes
                For Each xmlAttribute In xmlNodes.Attributes
                    ' Attribute names are lowercased as well, so "Email", "EMAIL" and "email" all
                    ' count. The flag ends the attribute scan at the first match.
                    If (LCase(xmlAttribute.Name) = "email" And LCase(xmlAttribute.Value) = LCase(strUserEmalAddress)) Or _
                            (LCase(xmlAttribute.Name) = "name" And LCase(xmlAttribute.Value) = LCase(strUserEmalAddress)) Then
                        blnMatchEmailAddress = True
                        Exit For
                    End If
                Next
                If blnMatchEmailAddress Then
                    ' The ID is read by its exact attribute name. A matching node with no ID
                    ' attribute raises an error, and the handler then returns the empty value
                    ' assigned so far.
                    strUserLogin = xmlNodes.Attributes("ID").Value
                    Exit For
                End If
            Next
        End If

        GetSharePointUserLogin = strUserLogin

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetSharePointUserLogin")
        Return GetSharePointUserLogin
    End Function

    ''' <summary>
    ''' Looks up a user by ID and returns the Email attribute of the first element whose "ID" value
    ''' matches the input, ignoring case. The attribute name itself must match exactly. It returns
    ''' an empty string when nothing matches.
    ''' </summary>
    Public Function GetSharePointUserEmail(ByVal objResponse As XmlNode, ByVal strSharePointUser As String) As String
        On Error GoTo Err_Handler

        Dim xmlAttribute As XmlAttribute
        Dim xmlNodes As XmlNode
        Dim blnMatchEmailAddress As Boolean

        Dim strUserEmail As String = ""

        blnMatchEmailAddress = False

        If objResponse.HasChildNodes Then
            For Each xmlNodes In objResponse.FirstChild.ChildNodes
                For Each xmlAttribute In xmlNodes.Attributes
                    If (xmlAttribute.Name = "ID" And LCase(xmlAttribute.Value) = LCase(strSharePointUser)) Then
                        blnMatchEmailAddress = True
                        Exit For
                    End If
                Next
                If blnMatchEmailAddress Then
                    strUserEmail = xmlNodes.Attributes("Email").Value
                    Exit For
                End If
            Next
        End If

        GetSharePointUserEmail = strUserEmail

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetSharePointUserLogin")
        Return GetSharePointUserEmail
    End Function

    ''' <summary>
    ''' Returns the Email of the first user whose Name attribute, after conversion by
    ''' GetSharePointUserNameFromDisplayFormat, equals strSharePointUser, ignoring case. It returns
    ''' an empty string when no user matches.
    ''' </summary>
    Public Function GetSharePointUserEmailFromUserName(ByVal objResponse As XmlNode, ByVal strSharePointUser As String) As String
        On Error GoTo Err_Handler

        Dim xmlAttribute As XmlAttribute
        Dim xmlNodes As XmlNode
        Dim blnMatchEmailAddress As Boolean

        Dim strUserEmail As String = ""

        blnMatchEmailAddress = False

        If objResponse.HasChildNodes Then
            Dim strDisplayName As String = ""
            For Each xmlNodes In objResponse.FirstChild.ChildNodes
                For Each xmlAttribute In xmlNodes.Attributes
                    If xmlAttribute.Name = "Name" Then
                        ' Only the "Name" attribute is converted and compared, and a later match
                        ' never replaces the first one.
                        strDisplayName = GetSharePointUserNameFromDisplayFormat(xmlAttribute.Value)
                        If LCase(strDisplayName) = LCase(strSharePointUser) Then
                            blnMatchEmailAddress = True
                            Exit For
                        End If
                    End If
                Next
                If blnMatchEmailAddress Then
                    strUserEmail = xmlNodes.Attributes("Email").Value
                    Exit For
                End If
            Next
        End If

        GetSharePointUserEmailFromUserName = strUserEmail

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetSharePointUserLogin")
        Return GetSharePointUserEmailFromUserName
    End Function

    ''' <summary>
    ''' True when ServerPath contains "sharepoint.com" in any letter case, or when
    ''' AuthenticationMode is set to Office365.
    ''' </summary>
    Public Function IsOffice365Site(ByVal strSiteURL As String) As Boolean
        Dim blnIsOffice365 As Boolean = False
        If InStr(LCase(ServerPath), "sharepoint.com") > 0 Then
            blnIsOffice365 = True
        ElseIf AuthenticationMode = SPAuthenticationMode.Office365 Then
            blnIsOffice365 = True
        End If

        IsOffice365Site = blnIsOffice365
    End Function

    ''' <summary>
    ''' Obtains a claims cookie for an Office 365 site and copies it onto the late-bound proxy. It
    ''' returns True when the helper object was created.
    ''' </summary>
    Public Function GetOffice365ClaimClientCookie(ByVal targetSite As String, ByRef objSOAPObject As Object, ByVal strUserName As String, ByVal strPassword As String) As Boolean
        On Error GoTo Err_Handler
        Dim blnFound As Boolean = False

        ' With Resume Next active, an exception from the helper constructor leaves objAuthenticate
        ' as Nothing, and the method then returns False instead of reporting the error.
        On Error Resume Next
        Dim objAuthenticate As New PeldeNor.Office365.MsOnlineClaimsHelper(targetSite, strUserName, strPassword)
        Err.Clear()
        If (Not objAuthenticate Is Nothing) Then
            objSOAPObject.CookieContainer = objAuthenticate.CookieContainer
            blnFound = True
        End If

        GetOffice365ClaimClientCookie = blnFound

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetOffice365ClaimClientCookie")
        Return GetOffice365ClaimClientCookie
    End Function

    ''' <summary>
    ''' Creates the Lists proxy and loops until GetListCollection succeeds. It returns False only
    ''' for an empty ServerPath, a failing Url assignment, an unavailable network or a cancelled
    ''' dialog. A request error other than number 5 ends the loop with the result still True.
    ''' </summary>
    Public Function ConnectLists(Optional ByVal blnWSDL As Boolean = True) As Boolean
        On Error GoTo Err_Handler
        ' The check runs both before and after normalization, so an empty site URL returns False
        ' without creating a proxy.
        If ServerPath = "" Then Exit Function
        SetValidServerURL()
        If ServerPath = "" Then Exit Function

        objSOAPLists = New ListService.Lists

        Dim blnFound As Boolean
        Dim strListsWSDL As String = ""
        Dim objResponse As XmlNode

        blnFound = True

        If blnWSDL Then
            strListsWSDL = ServerPath & "_vti_bin/lists.asmx?WSDL"
        Else
            strListsWSDL = ServerPath & "_vti_bin/lists.asmx"
        End If
        ' A failure while assigning Url returns the default False.
        On Error Resume Next
        objSOAPLists.Url = strListsWSDL
        If Err.Number <> 0 Then
            Exit Function
        End If
        On Error GoTo Err_Handler

        ReadCredential(ServerPath)
        ' The result is set to True before the loop, and only the network check or a cancelled
        ' dialog sets it back to False.
        ConnectLists = True
        While True
            If IsOffice365Site(ServerPath) = False Then
                If UserName <> "" Then
                    AuthenticateCredential(objSOAPLists)
                End If
            Else
                If UserName <> "" Then
                    blnFound = GetOffice365ClaimClientCookie(ServerPath, objSOAPLists, UserName, Password)
                    If blnFound = False Then
                        GoTo Skip_ListsCollection
                    End If
                End If
            End If
            On Error Resume Next
            objResponse = objSOAPLists.GetListCollection()
            ' Error 5 falls through to the label below for the network check and the login prompt.
            ' A return value of 0 saves the credentials when RememberCredential is set.
            If Err.Number = 5 Then

            ElseIf Err.Number = 0 Then
                If RememberCredential Then
                    SaveCredential(ServerPath)
                End If
                Exit While
            Else
                Exit While
            End If
Skip_ListsCollection:
            ' Same once-only disconnection message as in ConnectUser, after which the method
            ' returns False.
            If IsOutsideNetworkAvailable() = False Then
                If blnDisconnectedNetworkMessageDisplayed = False Then
                    blnDisconnectedNetworkMessageDisplayed = True
                    MsgBox("It seems either the system is disconnected from the network or the site '" & LCase(ServerPath) & "' is unavailable!" & vbNewLine & vbNewLine & _
                       "Review your network connectivity and try back again later.", MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
                End If
                ConnectLists = False
                Exit Function
            End If
            Dim frmLogin As New login
            frmLogin.Text = "Connect to '" & TrimServerDisplayName(ServerPath) & "'."
            frmLogin.lblConnectingTo.Text = "Connecting to " & TrimServerDisplayName(ServerPath)
            If UserName <> "" Then
                frmLogin.lblwarning.Text = "Invalid Username or Password"
            Else
                frmLogin.lblwarning.Text = ""
            End If

            frmLogin.ShowDialog()
            If Cancelled = False Then
                If UserName <> "" Then

                Else
                    Exit While
                End If
            Else
                ConnectLists = False
                Exit While
            End If
        End While

        Err.Clear()
        ' Reached after the loop ends normally, which includes the case where the user confirms
        ' the dialog with an empty user name.
        ConnectionError = objSOAPLists.UserAgent
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description & vbNewLine & vbNewLine & "strURL=" & strListsWSDL, Err.Number, Erl(), "SharePointObject.ConnectLists")
        Return ConnectLists
    End Function

    Private Function TrimServerDisplayName(ByVal strURL As String) As String
        Dim strServerName As String = LCase(strURL)
        strServerName = Replace(strServerName, "http://", "")
        strServerName = Replace(strServerName, "https://", "")

        TrimServerDisplayName = fncClearEndSlash(strServerName)
    End Function

    ''' <summary>
    ''' Connects the Webs proxy with the same login loop as ConnectLists, but by default the
    ''' endpoint has no "?WSDL" suffix. When the collection call fails with error 5, it also probes
    ''' the site itself, so the dialog can tell wrong credentials apart from missing permissions.
    ''' </summary>
    Public Function ConnectWebs(Optional ByVal blnWSDL As Boolean = False) As Boolean
        ConnectWebs = True
        On Error GoTo Err_Handler

        SetValidServerURL()

        objSOAPWebs = New WebsService.Webs

        Dim blnFound As Boolean

        Dim strWebsWSDLURL As String
        Dim objResponse As XmlNode

        blnFound = True


        On Error Resume Next

        If blnWSDL Then
            strWebsWSDLURL = ServerPath & "_vti_bin/Webs.asmx?WSDL"
        Else
            strWebsWSDLURL = ServerPath & "_vti_bin/Webs.asmx"
        End If
        objSOAPWebs.Url = strWebsWSDLURL

        If Err.Number <> 0 Then
            Err.Clear()
            ConnectWebs = False
        End If
        On Error GoTo Err_Handler
        ConnectWebs = True

        ReadCredential(ServerPath)

        While True
            If IsOffice365Site(ServerPath) = False Then
                If UserName <> "" Then
                    AuthenticateCredential(objSOAPWebs)
                End If
            Else
                If UserName <> "" Then
                    blnFound = GetOffice365ClaimClientCookie(ServerPath, objSOAPWebs, UserName, Password)
                    If blnFound = False Then
                        GoTo Skip_GestCollectionFromSite
                    End If
                End If
            End If
            On Error Resume Next
            objResponse = objSOAPWebs.GetWebCollection()
            ' The shared blnNotEnoughCredential flag is reset before each result check, so it
            ' reflects only the latest attempt.
            blnNotEnoughCredential = False
            If Err.Number = 5 Then
            ElseIf Err.Number = 0 Then
                'No Error encountered
                ConnectWebs = True
                If RememberCredential Then
                    SaveCredential(ServerPath)
                End If
                Exit While
            Else
                Exit While
            End If
Skip_GestCollectionFromSite:
            If IsOutsideNetworkAvailable() = False Then
                If blnDisconnectedNetworkMessageDisplayed = False Then
                    blnDisconnectedNetworkMessageDisplayed = True
                    MsgBox("It seems either the system is disconnected from the network or the site '" & LCase(ServerPath) & "' is unavailable!" & vbNewLine & vbNewLine & _
                       "Review your network connectivity and try back again later.", MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
                End If
                ConnectWebs = False
                Exit Function
            End If
            ' If GetWeb on the site URL without its trailing slash succeeds after GetWebCollection
            ' failed, the credentials are accepted but lack rights, and blnNotEnoughCredential is
            ' set for the warning text below.
            Err.Clear()
            On Error Resume Next
            objResponse = objSOAPWebs.GetWeb(fncClearEndSlash(ServerPath))
            If Err.Number = 0 Then
                blnNotEnoughCredential = True
            End If
            Err.Clear()
            Dim frmLogin As New login
            frmLogin.Text = "Connect to '" & TrimServerDisplayName(ServerPath) & "'."
            frmLogin.lblConnectingTo.Text = "Connecting to " & TrimServerDisplayName(ServerPath)
            If UserName <> "" Then
                ' The permission warning takes priority over the invalid-password text, and it is
                ' shown even when no user name was entered.
                If blnNotEnoughCredential Then
                    frmLogin.lblwarning.Text = "Not enough permission level!" & vbNewLine & "You need at least 'Contribute' permission level over the SharePoint site."
                Else
                    frmLogin.lblwarning.Text = "Invalid Username or Password"
                End If
            Else
                If blnNotEnoughCredential Then
                    frmLogin.lblwarning.Text = "Not enough permission level!" & vbNewLine & "You need at least 'Contribute' permission level over the SharePoint site."
                Else
                    frmLogin.lblwarning.Text = ""
                End If
            End If
            frmLogin.ShowDialog()
            If Cancelled = False Then
                If UserName <> "" Then

                Else
                    Exit While
                End If
            Else
                ConnectWebs = False
                Exit While
            End If
        End While

        Err.Clear()
        ConnectionError = objSOAPWebs.UserAgent
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.ConnectWebs")
        Return ConnectWebs
    End Function

    ''' <summary>
    ''' Returns the site's sub-webs keyed by URL without a trailing slash, or Nothing when
    ''' ConnectWebs fails or the user cancels. The loop ends at the first Return, so it repeats only
    ''' through Continue While after credentials are cleared.
    ''' </summary>
    Public Function GetAllSites() As Dictionary(Of String, cField)
        On Error GoTo Err_Handler
        Dim blnFound As Boolean
        Dim colField As New Dictionary(Of String, cField)
        blnFound = True
        While True
            ' A Nothing proxy, set at first use or by the reset below, makes ConnectWebs run
            ' again, and that shows the login dialog if needed.
            If objSOAPWebs Is Nothing Then
                blnFound = ConnectWebs()
            End If
            If blnFound = False Then
                objSOAPWebs = Nothing
                Return Nothing
            End If

            If Not objSOAPWebs Is Nothing Then
                Dim objResponse As XmlNode

                Dim objField As cField
                Dim itemField As XmlNode

                On Error Resume Next
                objResponse = objSOAPWebs.GetAllSubWebCollection()
                ' If GetAllSubWebCollection fails with error 5, the method falls back to
                ' GetWebCollection. Other error numbers leave objResponse unset, and the method
                ' returns without those sites.
                If Err.Number = 5 Then
                    Err.Clear()
                    On Error Resume Next
                    objResponse = objSOAPWebs.GetWebCollection()
                    If Err.Number = 5 Then
                        Err.Clear()
                        If Cancelled Then
                            GetAllSites = Nothing
                            Exit Function
                        End If
                        ' When both calls fail with error 5, the stored credentials are cleared,
                        ' the mode is reset to Auto and that state is saved. The proxy is then
                        ' dropped so the next pass prompts the user again.
                        blnNotEnoughCredential = True
                        UserName = ""
                        Password = ""
                        AuthenticationMode = SPAuthenticationMode.Auto
                        If ServerPath <> "" Then
                            SaveCredential(ServerPath)
                        End If
                        objSOAPWebs = Nothing
                        Err.Clear()
                        Continue While
                    End If

                    ' The "Root Site" entry for ServerPath is added only on the fallback path,
                    ' before any other sites.
                    objField = New cField
                    objField.sName = "Root Site"
                    objField.sURL = fncClearEndSlash(ServerPath)
                    colField.Add(objField.sURL, objField)
                End If

                On Error GoTo Err_Handler
                blnNotEnoughCredential = False

                If Not objResponse Is Nothing Then
                    If objResponse.HasChildNodes Then
                        For Each itemField In objResponse.ChildNodes
                            objField = New cField
                            ' Name and URL are read by attribute position, first and second, so
                            ' the order of attributes in the response matters here.
                            objField.sName = itemField.Attributes(0).Value
                            objField.sURL = fncClearEndSlash(itemField.Attributes(1).Value)
                            ' Duplicate URLs are skipped, so an entry that is already present,
                            ' such as "Root Site", keeps its name.
                            If colField.ContainsKey(objField.sURL) = False Then
                                colField.Add(objField.sURL, objField)
                            End If
                        Next
                    End If
                End If

                objResponse = Nothing
            End If
            Return colField
        End While


        Exit Function
Err_Handler:
        ' GetAllSites is never assigned before this point, so an error makes the function return
        ' Nothing.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GrabAllSites")

    End Function

    ''' <summary>
    ''' Lists the lists of strSiteURL, keyed by the site URL followed by the relative default view
    ''' URL. With an intListType of 0, any template type is accepted; otherwise ServerTemplate must
    ''' equal intListType, for example 100 keeps only lists whose ServerTemplate is 100. Lists with
    ''' BaseType "1" are always left out.
    ''' </summary>
    Public Function GetAllLists(ByVal strSiteURL As String, Optional ByVal intListType As Integer = 0) As Dictionary(Of String, cField)
        On Error GoTo Err_Handler
        Dim blnFound As Boolean
        Dim blnFoundType As Boolean

        Dim colField As New Dictionary(Of String, cField)

        Dim item As XmlNode
        Dim objResponse As XmlNode

        Dim objField As cField
        Dim itemField As XmlNode
        Dim intTemplateType As Integer = 0

        blnFound = True
        ' Dropping the proxy and replacing ServerPath forces a new connection to the requested
        ' site, with the endpoint built without "?WSDL".
        objSOAPLists = Nothing
        ServerPath = strSiteURL

        If objSOAPLists Is Nothing Then
            blnFound = ConnectLists(False)
        End If
        If blnFound = False Then
            Return Nothing
        End If

        If Not objSOAPLists Is Nothing Then
            objResponse = objSOAPLists.GetListCollection()
            If Not objResponse Is Nothing Then
                For Each item In objResponse.ChildNodes
                    blnFoundType = True
                    ' The attribute string is converted to Integer implicitly, so a non-numeric
                    ' value raises an error and goes to the handler.
                    intTemplateType = item.Attributes.GetNamedItem("ServerTemplate").Value
                    ' Combined with the checks below, the type filter gives: intListType 0 keeps
                    ' every list, a non-zero value keeps only matching ServerTemplate values, and
                    ' BaseType "1" always wins and excludes the list.
                    If intTemplateType = intListType And intListType <> 0 Then
                        blnFoundType = True
                    Else
                        blnFoundType = False
                    End If
                    If intListType = 0 Then
                        blnFoundType = True
                    End If
                    If item.Attributes.GetNamedItem("BaseType").Value = "1" Then
                        blnFoundType = False
                    End If
                    If blnFoundType Then
                        objField = New cField
                        objField.sName = item.Attributes.GetNamedItem("Title").Value
                        objField.GUID = item.Attributes.GetNamedItem("ID").Value
                        ' A repeated URL makes Add raise an error. The handler then returns
                        ' Nothing, because GetAllLists is assigned only after the loop.
                        objField.sURL = fncClearEndSlash(LCase(ServerPath)) & GetListViewURLRelative(item.Attributes.GetNamedItem("DefaultViewUrl").Value)
                        colField.Add(objField.sURL, objField)
                    End If
                Next
            End If

        End If
        GetAllLists = colField

        objResponse = Nothing
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GrabAllLists")
        Return GetAllLists
    End Function


    ''' <summary>
    ''' The ListGUID and ListName parameters hide the fields of the same name, so only the passed
    ''' values choose the list, and the GUID wins when it is non-empty. A failing GetList call is
    ''' swallowed, and the result is then Nothing.
    ''' </summary>
    Public Function GetListInfo(ByVal ListGUID As String, Optional ByVal ListName As String = "", Optional ByVal blnWSDL As Boolean = True) As XmlNode
        On Error GoTo Err_Handler
        Dim xmlNode As XmlNode

        Dim blnFound As Boolean = True
        Dim strListSelection As String

        If ListGUID <> "" Then
            strListSelection = ListGUID
        Else
            strListSelection = ListName
        End If

        If objSOAPLists Is Nothing Then
            blnFound = ConnectLists(blnWSDL)
        End If
        If blnFound = False Then
            Return Nothing
        End If

        If Not objSOAPLists Is Nothing Then
            ' An error from GetList is cleared here, so callers only see Nothing and no error.
            On Error Resume Next
            xmlNode = objSOAPLists.GetList(strListSelection)
            Err.Clear()
            On Error GoTo Err_Handler
            If Not xmlNode Is Nothing Then
                GetListInfo = xmlNode
            End If
        End If


        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GrabListInfo")
        Return GetListInfo
    End Function

    ''' <summary>
    ''' Returns the field elements of a list keyed by their Name attribute. An empty dictionary
    ''' means GetListInfo returned Nothing.
    ''' </summary>
    Public Function GetListFields(ByVal ListGUID As String, Optional ByVal blnWSDL As Boolean = True) As Dictionary(Of String, XmlNode)
        On Error GoTo Err_Handler
        Dim xmlNodeFound As New Dictionary(Of String, XmlNode)
        Dim xmlAttribute As XmlAttribute
        Dim xmlNodes As XmlNode

        Dim xmlDoc As XmlNode = GetListInfo(ListGUID, "", blnWSDL)

        On Error GoTo Err_Handler
        If Not xmlDoc Is Nothing Then
            ' The children of the first child of the GetList response are treated as the field
            ' elements; each is registered under its first "Name" attribute, and elements without
            ' one are skipped.
            For Each xmlNodes In xmlDoc.ChildNodes.Item(0).ChildNodes
                For Each xmlAttribute In xmlNodes.Attributes
                    If xmlAttribute.Name = "Name" Then
                        ' Two fields with the same Name make Add raise an error. The handler then
                        ' returns Nothing, because GetListFields is assigned only after the loop.
                        xmlNodeFound.Add(xmlAttribute.Value, xmlNodes)
                        Exit For
                    End If
                Next
            Next
        End If

        GetListFields = xmlNodeFound

        xmlDoc = Nothing
        xmlNodes = Nothing
        xmlAttribute = Nothing

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GrabListFields")
        Return GetListFields
    End Function

    ''' <summary>
    ''' Runs a CAML query against the list chosen by the ListGUID or ListName fields. strViewFields
    ''' and strQueryXML become the inner XML of the ViewFields and Query elements. Malformed XML
    ''' raises an error in the InnerXml assignment, and the function then returns Nothing.
    ''' </summary>
    Public Function GetListItems(ByVal strViewFields As String, ByVal strQueryXML As String) As XmlNode
        Dim blnFound As Boolean
        Dim xmlNode As XmlNode = Nothing

        On Error GoTo Err_Handler
        blnFound = True

        Dim xmlDoc As New XmlDocument
        Dim xmlQuery As XmlElement
        Dim xmlQueryOptions As XmlElement 'Not used, pass an empty node
        Dim xmlViewFields As XmlElement '= it specify the field list to be return by the method

        xmlQuery = xmlDoc.CreateElement("Query")
        xmlViewFields = xmlDoc.CreateElement("ViewFields")
        xmlQueryOptions = xmlDoc.CreateElement("QueryOptions")

        xmlViewFields.InnerXml = strViewFields

        xmlQuery.InnerXml = strQueryXML
        xmlQueryOptions.InnerXml = ""

        If objSOAPLists Is Nothing Then
            blnFound = ConnectLists()
        End If
        If blnFound = False Then
            Return Nothing
        End If

        If Not objSOAPLists Is Nothing Then
            Dim strListSelection As String
            If ListGUID <> "" Then
                strListSelection = ListGUID
            Else
                strListSelection = ListName
            End If
            ' Arguments follow the Lists.GetListItems order: list, view name (empty for the
            ' default view), query, view fields, a row limit of "100000", empty query options and
            ' an empty web ID.
            xmlNode = objSOAPLists.GetListItems(strListSelection, "", xmlQuery, xmlViewFields, "100000", xmlQueryOptions, "")
        End If
        GetListItems = xmlNode

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GrabListItems")
        Return GetListItems
    End Function

    ''' <summary>
    ''' Sends a field-update XML to UpdateList as the updateFields argument and returns True only
    ''' when the returned status text is "0x00000000". With an unsupported strDataType,
    ''' GetUpdateFieldsXML yields an empty Fields element.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchema(ByVal strChoiceField As String, ByVal strChoiceDiplayName As String, ByVal strDataType As String, Optional ByVal blnPlainNote As Boolean = False) As Boolean
        '' strChoiceField ....... the column name
        '' strChoiceDiplayName ....... the column displayname
        On Error GoTo Err_Handler

        Dim strWebsiteOrListGUID As String
        Dim xmlDoc As New XmlDocument
        Dim xmlElement As XmlElement
        xmlElement = xmlDoc.CreateElement("Fields")
        xmlElement.InnerXml = GetUpdateFieldsXML(strChoiceField, strChoiceDiplayName, strDataType, blnPlainNote)

        Dim xmlNode As XmlNode
        Dim strFieldsCreatedResult As String

        If ListGUID <> "" Then
            strWebsiteOrListGUID = ListGUID
        Else
            strWebsiteOrListGUID = ListName
        End If
        On Error Resume Next
        ' objSOAPLists is used as-is, without a lazy connect. With Resume Next, a missing proxy or
        ' a failed call leaves xmlNode as Nothing, and the result is False.
        xmlNode = objSOAPLists.UpdateList(strWebsiteOrListGUID, Nothing, Nothing, xmlElement, Nothing, "")
        On Error GoTo Err_Handler
        If Not xmlNode Is Nothing Then
            ' The status is read from the first child of the response's second child; if those
            ' nodes are missing, the error goes to the handler and the result is False.
            strFieldsCreatedResult = xmlNode.ChildNodes(1).ChildNodes(0).InnerText
            If strFieldsCreatedResult = "0x00000000" Then
                UpdateSharePointCaseFieldSchema = True
            End If
        End If

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.UpdateSharePointCaseFieldSchema")
        Return UpdateSharePointCaseFieldSchema
    End Function

    ''' <summary>
    ''' Only the exact, case-sensitive strings "Note" and "LookupMulti" produce XML; every other
    ''' data type returns an empty string.
    ''' </summary>
    Public Function GetUpdateFieldsXML(ByVal strChoiceField As String, ByVal strChoiceDiplayName As String, ByVal strDataType As String, Optional ByVal blnPlainNote As Boolean = False) As String
        Dim strQuery As String = ""
        Select Case strDataType
            Case "Note"
                strQuery = NoteFieldRTF(strChoiceField, strChoiceDiplayName, blnPlainNote)
            Case "LookupMulti"
                strQuery = LookUpFieldMultipleValues(strChoiceField, strChoiceDiplayName)
        End Select
        GetUpdateFieldsXML = strQuery
    End Function

    ''' <summary>
    ''' Replaces the choice values of a list column with the values in VarList, built by
    ''' ChoicesValuesSP. When no display name is given, it is first looked up from the list's field
    ''' definitions.
    ''' </summary>
    Public Function PopulateListValuesToChoiceField(ByVal strChoiceField As String, ByVal strChoiceDiplayName As String, ByVal VarList As Object) As Boolean
        On Error GoTo Err_Handler
        '' strChoiceField ....... the column name
        '' strChoiceDiplayName ....... the column displayname
        Dim strWebsiteOrListGUID As String
        Dim xmlDoc As New XmlDocument
        Dim xmlElement As XmlElement
        xmlElement = xmlDoc.CreateElement("Fields")
        If ListGUID <> "" Then
            strWebsiteOrListGUID = ListGUID
        Else
            strWebsiteOrListGUID = ListName
        End If

        ' The lookup considers only visible, writable fields with a caption. It skips the
        ' ContentType field, the "Version" caption and Computed or Calculated types, and takes the
        ' caption of the first field whose internal name equals strChoiceField.
        If strChoiceDiplayName = "" Then
            Dim colFields As New Dictionary(Of String, XmlNode)
            Dim objField As cSharePointField


            colFields = GetListFields(strWebsiteOrListGUID)
            ' If GetListFields returned Nothing, reading Count raises an error, and the handler
            ' returns False.
            If colFields.Count > 0 Then
                Dim xnFields As XmlNode
                For Each xnFields In colFields.Values
                    objField = New cSharePointField
                    objField.FromXML(xnFields)

                    If objField.Hidden Or objField.bReadOnly Then
                    Else
                        If objField.Caption <> "" Then
                            If objField.Name = "ContentType" Or objField.Caption = "Version" Or objField.FieldType = "Computed" Or objField.FieldType = "Calculated" Then
                            Else
                                If strChoiceField = objField.Name Then
                                    strChoiceDiplayName = objField.Caption
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
        ' Without both an internal name and a display name, no request is sent.
        If strChoiceDiplayName = "" Or strChoiceField = "" Then
            PopulateListValuesToChoiceField = False
            Exit Function
        End If

        xmlElement.InnerXml = ChoicesValuesSP(strChoiceField, strChoiceDiplayName, VarList)

        Dim xmlNode As XmlNode
        Dim strFieldsCreatedResult As String

        On Error Resume Next
        xmlNode = objSOAPLists.UpdateList(strWebsiteOrListGUID, Nothing, Nothing, xmlElement, Nothing, "")
        On Error GoTo Err_Handler
        If Not xmlNode Is Nothing Then
            ' Resume Next stays active until the end of the method, so a response with fewer
            ' nested nodes than expected leaves the result False.
            On Error Resume Next
            strFieldsCreatedResult = xmlNode.ChildNodes(1).ChildNodes(0).ChildNodes(0).InnerText
            If strFieldsCreatedResult = "0x00000000" Then
                PopulateListValuesToChoiceField = True
            End If
        End If

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.PopulateListValuesToChoiceField")
        Return PopulateListValuesToChoiceField
    End Function

    ''' <summary>
    ''' Adds one field built by NewFieldSP, passed as the newFields argument of UpdateList. Success
    ''' is read from the first child of the response's first child.
    ''' </summary>
    Public Function AddSingleField(ByVal strFieldName As String, ByVal strDataType As String) As Boolean
        On Error GoTo Err_Handler
        '' Add single field to a list
        Dim xmlDoc As New XmlDocument
        Dim xmlElement As XmlElement
        xmlElement = xmlDoc.CreateElement("Fields")
        xmlElement.InnerXml = NewFieldSP(strFieldName, strDataType, 1, False, False)
        Dim strWebsiteOrListGUID As String
        If ListGUID <> "" Then
            strWebsiteOrListGUID = ListGUID
        Else
            strWebsiteOrListGUID = ListName
        End If
        Dim xmlNode As XmlNode
        Dim strFieldsCreatedResult As String
        On Error Resume Next
        ' The current proxy is used without a lazy connect; with Resume Next, a failure leaves
        ' xmlNode as Nothing, and the result is False.
        xmlNode = objSOAPLists.UpdateList(strWebsiteOrListGUID, Nothing, xmlElement, Nothing, Nothing, "")
        On Error GoTo Err_Handler
        If Not xmlNode Is Nothing Then
            strFieldsCreatedResult = xmlNode.ChildNodes(0).ChildNodes(0).InnerText
            If strFieldsCreatedResult = "0x00000000" Then
                AddSingleField = True
            End If
        End If
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.UpdateList")
        Return AddSingleField
    End Function
    ''' <summary>
    ''' Adds the fields described by strFieldsXML, the inner XML of a Fields element, to the
    ''' selected list after forcing a fresh Lists connection. It returns True only for the
    ''' "0x00000000" status.
    ''' </summary>
    Public Function AddNewFields(ByVal strFieldsXML As String) As Boolean
        Dim blnFound As Boolean = True
        On Error GoTo Err_Handler
        objSOAPLists = Nothing
        If objSOAPLists Is Nothing Then
            blnFound = ConnectLists(False)
        End If
        If blnFound = False Then
            AddNewFields = False
            Exit Function
        End If

        Dim xmlDoc As New XmlDocument
        Dim xmlElement As XmlElement
        xmlElement = xmlDoc.CreateElement("Fields")
        xmlElement.InnerXml = strFieldsXML

        Dim strWebsiteOrListGUID As String
        If ListGUID <> "" Then
            strWebsiteOrListGUID = ListGUID
        Else
            strWebsiteOrListGUID = ListName
        End If
        Dim xmlNode As XmlNode
        Dim strFieldsCreatedResult As String
        On Error Resume Next
        xmlNode = objSOAPLists.UpdateList(strWebsiteOrListGUID, Nothing, xmlElement, Nothing, Nothing, "")
        On Error GoTo Err_Handler
        If Not xmlNode Is Nothing Then
            strFieldsCreatedResult = xmlNode.ChildNodes(0).ChildNodes(0).InnerText
            If strFieldsCreatedResult = "0x00000000" Then
                AddNewFields = True
            End If
        End If
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.AddNewFields")
        Return AddNewFields
    End Function

    ''' <summary>
    ''' Creates the settings item titled TeamKBSettingsItem in the selected list, connecting first
    ''' if needed. It returns True when the response carries a new ows_ID value.
    ''' </summary>
    Public Function AddSettingItem() As Boolean
        On Error GoTo Err_Handler
        On Error GoTo Err_Handler
        Dim blnFound As Boolean
        Dim xmlAttribute As XmlAttribute
        Dim xmlDoc As New XmlDocument
        Dim xmlBatch As XmlElement
        Dim strBatchXML As String
        Dim strNewItemID As String = ""

        ' Asterisks stand in for double quotes and are replaced before sending, so ID=*1* becomes
        ' ID="1".
        strBatchXML = "<Method ID=*1* Cmd=*New*><Field Name=*ID*>1</Field><Field Name=*Title*>TeamKBSettingsItem</Field></Method>"

        blnFound = True

        If objSOAPLists Is Nothing Then
            blnFound = ConnectLists()
        End If
        If blnFound = False Then
            AddSettingItem = False
            Exit Function
        End If

        If Not objSOAPLists Is Nothing Then
            xmlBatch = xmlDoc.CreateElement("Batch")
            xmlBatch.SetAttribute("OnError", "Return")

            ' With the OnError="Return" attribute, a failing Method is reported in the response
            ' instead of stopping the batch.
            xmlBatch.InnerXml = Replace(strBatchXML, "*", """")

            Dim objResponse As XmlNode
            Dim strListSelection As String
            If ListGUID <> "" Then
                strListSelection = ListGUID
            Else
                strListSelection = ListName
            End If
            objResponse = objSOAPLists.UpdateListItems(strListSelection, xmlBatch)

            If Not objResponse Is Nothing Then
                ' The new item's attributes are read from the third child node of the first result
                ' element; if that node is missing, the error goes to the handler and the result
                ' is False.
                For Each xmlAttribute In objResponse.FirstChild.ChildNodes(2).Attributes
                    If xmlAttribute.Name = "ows_ID" Then
                        strNewItemID = xmlAttribute.Value
                        Exit For
                    End If
                Next

            End If
        End If

        ' An empty ows_ID, or no row at all, leaves the result False.
        If strNewItemID <> "" Then
            AddSettingItem = True
        End If

        xmlBatch = Nothing
        xmlDoc = Nothing
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.AddDataSourceList")
        Return AddSettingItem
    End Function

    ''' <summary>
    ''' Returns True when the site has a list whose Title equals ListName, ignoring case. Lists with
    ''' BaseType "1" are not compared, and a new Lists connection is forced first.
    ''' </summary>
    Public Function SettingsListExists() As Boolean
        On Error GoTo Err_Handler
        Dim blnListFound As Boolean = False
        Dim blnFound As Boolean
        Dim blnFoundType As Boolean

        Dim item As XmlNode
        Dim objResponse As XmlNode

        blnFound = True
        objSOAPLists = Nothing
        If objSOAPLists Is Nothing Then
            blnFound = ConnectLists(False)
        End If
        If blnFound = False Then
            SettingsListExists = False
            Exit Function
        End If

        If Not objSOAPLists Is Nothing Then
            objResponse = objSOAPLists.GetListCollection()
            If Not objResponse Is Nothing Then
                For Each item In objResponse.ChildNodes
                    blnFoundType = True
                    If item.Attributes.GetNamedItem("BaseType").Value = "1" Then
                        blnFoundType = False
                    End If
                    If blnFoundType Then
                        ' The loop does not stop at a match, so every list is scanned and a later
                        ' list cannot clear the flag.
                        If UCase(item.Attributes.GetNamedItem("Title").Value) = UCase(ListName) Then
                            blnListFound = True
                        End If
                    End If
                Next
            End If

        End If
        SettingsListExists = blnListFound

        objResponse = Nothing
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.DataSourceListExists")
        Return SettingsListExists
    End Function

    ''' <summary>
    ''' Creates a list named ListName with the given description, after forcing a fresh Lists
    ''' connection. It returns True when the service returns any response; an exception goes to the
    ''' handler, and the result is then False.
    ''' </summary>
    Public Function AddList(ByVal strListDescription As String) As Boolean
        On Error GoTo Err_Handler
        Dim blnFound As Boolean = True
        objSOAPLists = Nothing
        If objSOAPLists Is Nothing Then
            blnFound = ConnectLists(False)
        End If
        If blnFound = False Then
            AddList = False
            Exit Function
        End If

        If Not objSOAPLists Is Nothing Then
            Dim xmlResponse As XmlNode
            ' Template "100" is passed as a string to the AddList call.
            xmlResponse = objSOAPLists.AddList(ListName, strListDescription, "100")

            If Not xmlResponse Is Nothing Then
                AddList = True
            End If
        End If

        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.AddList")
        Return AddList
    End Function

    ''' <summary>
    ''' Sends caller-built Method elements as one batch to the list chosen by ListGUID or ListName,
    ''' connecting first if needed. It returns the raw response, or Nothing when the connection
    ''' fails.
    ''' </summary>
    Public Function UpdateListItems(ByVal strBatchXML As String) As XmlNode
        On Error GoTo Err_Handler
        Dim blnFound As Boolean
        Dim xmlDoc As New XmlDocument
        Dim xmlBatch As XmlElement
        blnFound = True
        If objSOAPLists Is Nothing Then
            blnFound = ConnectLists()
        End If
        If blnFound = False Then
            UpdateListItems = Nothing
            Exit Function
        End If

        If Not objSOAPLists Is Nothing Then
            xmlBatch = xmlDoc.CreateElement("Batch")
            ' OnError="Return" lets the remaining Methods run after one fails; each result appears
            ' in the response for the caller to check.
            xmlBatch.SetAttribute("OnError", "Return")
            xmlBatch.InnerXml = strBatchXML

            Dim strListSelection As String
            If ListGUID <> "" Then
                strListSelection = ListGUID
            Else
                strListSelection = ListName
            End If
            UpdateListItems = objSOAPLists.UpdateListItems(strListSelection, xmlBatch)
        End If
        xmlBatch = Nothing
        xmlDoc = Nothing
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.UpdateListItems")
        Return UpdateListItems
    End Function
End Class
