Imports Microsoft.Win32

''' <summary>
''' Routines shared by the Helper, the Client and the Admin. Local settings live in the user's
''' registry under one root key; a section is a sub-key of it.
''' </summary>
Public Module mCommonCodes
    Private Const REGISTRY_ROOT As String = "Software\TeamKBHelper"
    Private Const CREDENTIAL_SECTION As String = "Credentials"
    ' MAPI property tag of a folder's creation time.
    Public Const PR_CREATION_TIME As Integer = &H30070040

    Private fProgress As frmProgressDialog
    Private objRandom As New Random

#Region "Registry"
    Private Function RegistryPath(ByVal strSection As String) As String
        If strSection = "" Then Return REGISTRY_ROOT
        Return REGISTRY_ROOT & "\" & strSection
    End Function

    Public Function ReadSettingFromRegistry(Optional ByVal strSection As String = "", Optional ByVal strKey As String = "", Optional ByVal strDefault As String = "") As String
        Try
            Using objKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegistryPath(strSection))
                If objKey IsNot Nothing Then
                    Dim objValue As Object = objKey.GetValue(strKey)
                    If objValue IsNot Nothing Then Return CStr(objValue)
                End If
            End Using
        Catch
        End Try
        Return strDefault
    End Function

    Public Sub WriteSettingToRegistry(Optional ByVal strSection As String = "", Optional ByVal strKey As String = "", Optional ByVal strValue As String = "")
        Using objKey As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryPath(strSection))
            objKey.SetValue(strKey, If(strValue, ""))
        End Using
    End Sub

    Public Sub DeleteRootKey()
        On Error Resume Next
        Registry.CurrentUser.DeleteSubKeyTree(REGISTRY_ROOT, False)
        Err.Clear()
    End Sub
#End Region

#Region "Serialising"
    ' Escapes the separators the settings strings use (":", ";", "|", "#SEP#", line breaks).
    Public Function EncodeValue(ByVal v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return ""
        Return CStr(v).Replace("%", "%25").Replace(":", "%3A").Replace(";", "%3B").Replace("|", "%7C").Replace("#", "%23").Replace(vbCr, "%0D").Replace(vbLf, "%0A")
    End Function

    Public Function DecodeValue(ByVal v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return ""
        Return CStr(v).Replace("%0A", vbLf).Replace("%0D", vbCr).Replace("%23", "#").Replace("%7C", "|").Replace("%3B", ";").Replace("%3A", ":").Replace("%25", "%")
    End Function

    Public Function fncNZ(ByVal v As Object, Optional ByVal intType As VariantType = VariantType.String) As Object
        If Not (v Is Nothing OrElse IsDBNull(v)) Then Return v
        Select Case intType
            Case VariantType.String
                Return ""
            Case VariantType.Boolean
                Return False
            Case VariantType.Date
                Return Date.MinValue
            Case Else
                Return 0
        End Select
    End Function

    Public Function HTML_EncodeFromRecordset(ByVal strText As String) As String
        Return fncHTMLEncode(strText)
    End Function
#End Region

#Region "URLs and keys"
    Public Function fncClearEndSlash(ByVal strText As String) As String
        If strText Is Nothing Then Return ""
        Return strText.TrimEnd("/"c, "\"c)
    End Function

    ''' <summary>
    ''' One key per list, whatever the case or end slash of the site URL.
    ''' </summary>
    Public Function GetKeyName(ByVal strSiteURL As String, ByVal strListName As String) As String
        Return LCase(fncClearEndSlash(Trim(strSiteURL)) & "/" & Trim(strListName))
    End Function

    ''' <summary>
    ''' Key of a frmSelectKB entry "ListName (SiteURL)", or "" when the text has another form.
    ''' </summary>
    Public Function GetKeyForSelectedList(ByVal strSelectedList As String) As String
        Dim intPos As Integer = InStrRev(strSelectedList, " (")
        If intPos = 0 OrElse Right(strSelectedList, 1) <> ")" Then Return ""
        Return GetKeyName(Mid(strSelectedList, intPos + 2, Len(strSelectedList) - intPos - 2), Left(strSelectedList, intPos - 1))
    End Function

    ''' <summary>
    ''' Path of a site below its server, without leading or end slash: "http://h/sites/x/" gives
    ''' "sites/x"; a root site gives "".
    ''' </summary>
    Public Function GetSubSiteName(ByVal strSiteURL As String) As String
        Dim strPath As String = Trim(strSiteURL), intPos As Integer = InStr(strPath, "://")
        If intPos > 0 Then strPath = Mid(strPath, intPos + 3)
        intPos = InStr(strPath, "/")
        If intPos = 0 Then Return ""
        Return fncClearEndSlash(Mid(strPath, intPos + 1))
    End Function

    ''' <summary>
    ''' "1;#Name" (a SharePoint user value) gives "Name"; other text is returned as it is.
    ''' </summary>
    Public Function GetSharePointUserNameFromDisplayFormat(ByVal strValue As String) As String
        Dim intPos As Integer = InStr(strValue, ";#")
        If intPos = 0 Then Return strValue
        Return Mid(strValue, intPos + 2)
    End Function

    Public Function GetValidFileName(ByVal strName As String) As String
        Dim c As Char
        If strName Is Nothing Then Return ""
        For Each c In "\/:*?""<>|" & New String(IO.Path.GetInvalidFileNameChars())
            strName = strName.Replace(c, "_"c)
        Next
        For Each c In strName
            If AscW(c) < 32 Then strName = strName.Replace(c, "_"c)
        Next
        Return strName
    End Function

    ''' <summary>
    ''' The bounds may come in either order; both are included.
    ''' </summary>
    Public Function GetRandom(ByVal intBound1 As Integer, ByVal intBound2 As Integer) As Integer
        Return objRandom.Next(Math.Min(intBound1, intBound2), Math.Max(intBound1, intBound2) + 1)
    End Function
#End Region

#Region "Credentials"
    ''' <summary>
    ''' Loads the login saved for the site, or for the nearest parent address that has one, into
    ''' mSharePoint. Nothing changes when none is saved.
    ''' </summary>
    Public Sub ReadCredential(ByVal strSite As String)
        On Error Resume Next
        Dim strKey As String = LCase(fncClearEndSlash(Trim(strSite))), strValue As String, arrParts() As String, intPos As Integer
        Do While strKey <> ""
            strValue = ReadSettingFromRegistry(CREDENTIAL_SECTION, strKey, "")
            arrParts = Split(strValue, ";")
            If UBound(arrParts) >= 3 Then
                UserName = DecodeValue(arrParts(0))
                Password = Text.Encoding.UTF8.GetString(Convert.FromBase64String(arrParts(1)))
                AuthenticationMode = CType(CInt(Val(arrParts(2))), SPAuthenticationMode)
                RememberCredential = (arrParts(3) = "1")
                Exit Sub
            End If
            intPos = InStrRev(strKey, "/")
            If intPos <= InStr(strKey, "//") + 1 Then Exit Do
            strKey = Left(strKey, intPos - 1)
        Loop
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Stores mSharePoint's login for the site when RememberCredential is set, otherwise removes
    ''' the one stored for it. The password is kept Base64-coded, not encrypted.
    ''' </summary>
    Public Sub SaveCredential(ByVal strSite As String)
        On Error Resume Next
        Dim strKey As String = LCase(fncClearEndSlash(Trim(strSite)))
        If strKey = "" Then Exit Sub
        If RememberCredential Then
            WriteSettingToRegistry(CREDENTIAL_SECTION, strKey, EncodeValue(UserName) & ";" & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(If(Password, ""))) & ";" & CInt(AuthenticationMode) & ";1")
        Else
            Using objKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegistryPath(CREDENTIAL_SECTION), True)
                If objKey IsNot Nothing Then objKey.DeleteValue(strKey, False)
            End Using
        End If
        Err.Clear()
    End Sub
#End Region

#Region "Program and Outlook"
    Public Sub showProgressDialog()
        On Error Resume Next
        If objMySettings IsNot Nothing Then
            If objMySettings.HideProgressBar <> 0 Then Exit Sub
        ElseIf Val(ReadSettingFromRegistry(, "intHideProgressBar", "0")) <> 0 Then
            Exit Sub
        End If
        If fProgress Is Nothing OrElse fProgress.IsDisposed Then fProgress = New frmProgressDialog
        fProgress.Show()
        Application.DoEvents()
        Err.Clear()
    End Sub

    Public Sub EndProgressDialog()
        On Error Resume Next
        If fProgress IsNot Nothing Then
            fProgress.Close()
            fProgress.Dispose()
        End If
        fProgress = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Under Mono a modal dialog that ends its run with Hide leaves the forms under it disabled: a dialog
    ''' that hides itself calls this from VisibleChanged to enable them again.
    ''' </summary>
    Public Sub EnableFormsUnder(ByVal dlg As Form)
        If dlg.Visible Then Exit Sub
        For Each f As Form In Application.OpenForms
            If f IsNot dlg Then f.Enabled = True
        Next
    End Sub

    Public Sub subEnd()
        On Error Resume Next
        EndProgressDialog()
        ounCurrNameSpace = Nothing
        oua = Nothing
        Environment.Exit(0)
    End Sub

    ''' <summary>
    ''' Tells the Outlook side an event code by recording it in registry value "lngMessageCode",
    ''' where Outlook reads it (as it reads "intSessionToken").
    ''' </summary>
    Public Sub subSendMessage(ByVal lngCode As Long)
        On Error Resume Next
        WriteSettingToRegistry("", "lngMessageCode", CStr(lngCode))
        Err.Clear()
    End Sub

    Public Sub subAddToComboOrList(ByVal ctl As Object, ByVal dicValues As Dictionary(Of String, String), ByVal blnClear As Boolean)
        If blnClear Then ctl.Items.Clear()
        For Each strValue As String In dicValues.Values
            ctl.Items.Add(strValue)
        Next
    End Sub

    ''' <summary>
    ''' Fills colKbFields with the KB fields that cOutlookFields.LoadKBFields names.
    ''' </summary>
    Public Sub PopulateOutlookFieldsKB()
        colKbFields = New cOutlookFields
        colKbFields.LoadKBFields()
    End Sub

    Public Function GetCaseBodyOptimizedForSharePoint(ByVal objSafeItem As Object, Optional ByVal strID As String = "") As String
        Return New cKBData().GetCaseBodyOptimizedForSharePoint(objSafeItem, strID)
    End Function
#End Region

    ''' <summary>
    ''' Reads the team settings (licence check included) and writes the registry values that
    ''' cGlobalSettings.ReadGeneralSettings reads, so the local copy follows the team's.
    ''' </summary>
    Public Sub SyncTeamSettingsFromSharePointList()
        On Error GoTo L0
        If objTeamSettings Is Nothing Then objTeamSettings = New cTeamSettings
        If Not objTeamSettings.ReadSettingsData() Then Exit Sub
        With objTeamSettings
            WriteSettingToRegistry("", "ConfiguredListsKB", .objConfiguredListsKB.ToStringValues())
            WriteSettingToRegistry("", "ProblemCategories", .dicProblemCategories.ToStringText())
            WriteSettingToRegistry("", "ProblemTypes", .dicProblemTypes.ToStringText())
            For Each strName As String In {"intAllowOwnProblemCategoryTypeValue", "intUseReplyTemplate", "OpenPublishedItemInWebBrowser", "intHideProgressBar", "strDefaultProblemCategory", "strDefaultProblemType", "strDefaultKBList"}
                If .objGeneralSettings.dicList.ContainsKey(strName) Then WriteSettingToRegistry("", strName, CStr(.objGeneralSettings.GetValue(strName)))
            Next
        End With
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "CommonCodes.SyncTeamSettingsFromSharePointList")
    End Sub
End Module
