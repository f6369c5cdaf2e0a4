''' <summary>
''' Holds application-wide settings and the lookup tables built from them. ReadGeneralSettings fills
''' the scalar fields from registry values, then parses the category and type strings into
''' dicProblemCategories and dicProblemTypes. It calls LoadProblemTypeCollection only after both are
''' parsed, which groups the types under each category in problemCategoryTypes. Message templates
''' are parsed from the NotificationTemplates setting, and SaveTemplatesToRegistry writes them back
''' there. The constructor fills PRO_MESSAGETEMPLATE_DISPLAY with three display labels.
''' </summary>
Public Class cGlobalSettings


    Public intAllowOwnProblemCategoryTypeValue As Integer = 0
    Public intUseReplyTemplate As Integer
    Public OpenPublishedItemInWebBrowser As Integer
    Public HideProgressBar As Integer
    Public strDefaultProblemCategory As String
    Public strDefaultProblemType As String
    Public strDefaultKBList As String
    Public DefaultRegistryKey As String
    Public ProblemCategories As String
    Public ProblemTypes As String
    Public objConfiguredListsKB As cConfiguredLists
    Public dicProblemCategories As New cSingleList
    Public dicProblemTypes As New cProblemTypes
    Public problemCategoryTypes As New Dictionary(Of String, cSingleList)
    Private ProblemType() As cSingleList
    Public strNotificationTemplate As String
    Public MessageTemplates As cMessageTemplates

    Public Sub ReadGeneralSettings()
        objConfiguredListsKB = New cConfiguredLists
        ' The configured lists are parsed only when the stored string is non-empty; otherwise
        ' objConfiguredListsKB keeps its newly constructed state.
        Dim strConfiguredLists As String = ReadSettingFromRegistry("", "ConfiguredListsKB", "")
        If strConfiguredLists <> "" Then
            objConfiguredListsKB.FromString(strConfiguredLists)
        End If
        ' CInt throws on a non-numeric stored value, and with no error handler in this sub the
        ' exception reaches the caller, leaving the later fields unread.
        intAllowOwnProblemCategoryTypeValue = CInt(ReadSettingFromRegistry("", "intAllowOwnProblemCategoryTypeValue", "0"))
        intUseReplyTemplate = CInt(ReadSettingFromRegistry("", "intUseReplyTemplate", "1"))
        OpenPublishedItemInWebBrowser = CInt(ReadSettingFromRegistry("", "OpenPublishedItemInWebBrowser", "0"))
        HideProgressBar = CInt(ReadSettingFromRegistry("", "intHideProgressBar", "0"))
        strDefaultProblemCategory = ReadSettingFromRegistry("", "strDefaultProblemCategory", "")
        strDefaultProblemType = ReadSettingFromRegistry("", "strDefaultProblemType", "")
        strDefaultKBList = ReadSettingFromRegistry("", "strDefaultKBList", "")
        ProblemCategories = ReadSettingFromRegistry("", "ProblemCategories", "")
        ProblemTypes = ReadSettingFromRegistry("", "ProblemTypes", "")
        dicProblemCategories.FromString(ProblemCategories)
        dicProblemTypes.FromString(ProblemTypes)
        ' This must follow both FromString calls, because it reads dicProblemCategories directly
        ' and reads dicProblemTypes through GetProblemTypesStringForACategory.
        LoadProblemTypeCollection()
        strNotificationTemplate = ReadSettingFromRegistry("", "NotificationTemplates", "")
        MessageTemplates = New cMessageTemplates
        MessageTemplates.FromString(strNotificationTemplate)
        subLoadDefaultTemplates(MessageTemplates)

    End Sub
    Public Sub SaveTemplatesToRegistry()
        ' Any failure while writing is swallowed and cleared, so the caller gets no signal. This
        ' includes MessageTemplates still being Nothing because ReadGeneralSettings has not run.
        On Error Resume Next
        WriteSettingToRegistry("", "NotificationTemplates", MessageTemplates.ToStringValues())
        Err.Clear()
    End Sub
    Public Sub LoadProblemTypeCollection()
        Dim i As Integer
        Dim strCategory As String
        Dim ProblemType() As cSingleList
        On Error GoTo handleerror
        If problemCategoryTypes Is Nothing Then problemCategoryTypes = New Dictionary(Of String, cSingleList)
        ' The dictionary is rebuilt from scratch on each call, so categories removed since the
        ' last load do not linger.
        problemCategoryTypes.Clear()
        If dicProblemCategories.dicList.Count > 0 Then
            ReDim ProblemType(dicProblemCategories.dicList.Count - 1)
            For Each strCategory In dicProblemCategories.dicList.Values
                ProblemType(i) = New cSingleList
                ProblemType(i).ListName = strCategory
                ' Each category's list is filled from the colon-joined string of its types. For
                ' example, "Network" with types "DNS" and "DHCP" gives "DNS:DHCP".
                ProblemType(i).FromString(GetProblemTypesStringForACategory(strCategory))
                ' When a category name repeats, the first list is kept and later ones are skipped.
                If Not problemCategoryTypes.ContainsKey(strCategory) Then
                    problemCategoryTypes.Add(strCategory, ProblemType(i))
                End If
            Next
        Else
            ReDim ProblemType(0)
        End If
        Exit Sub

handleerror:
        ' After an error the sub returns with problemCategoryTypes holding only the categories
        ' added before the failure.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Global.LoadProblemTypeCollection")
    End Sub
    Public Function GetProblemTypesStringForACategory(ByVal strCategory As String) As String
        Dim strResult As String
        Dim objProbType As cProblemType
        strResult = ""
        On Error GoTo handleerror
        If dicProblemTypes.dicList.Count > 0 Then
            For Each objProbType In dicProblemTypes.dicList.Values
                On Error GoTo handleerror
                If Not objProbType Is Nothing Then
                    ' The match ignores case, so a type whose ProblemCategory is "network" is
                    ' joined under the category "Network". Types appear in the order
                    ' dicProblemTypes enumerates them.
                    If LCase(objProbType.ProblemCategory) = LCase(strCategory) Then
                        If strResult <> "" Then
                            strResult &= ":" & objProbType.ProblemType
                        Else
                            strResult = objProbType.ProblemType
                        End If
                    End If
                End If
            Next
        End If
        GetProblemTypesStringForACategory = strResult
        objProbType = Nothing
        Exit Function
handleerror:
        ' The return value is never assigned on this path, so the caller receives Nothing rather
        ' than an empty string.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Global.GetProblemTypesStringForACategory")
    End Function
    Private Function GetConfigureObjectFromDictionary(ByVal strKey As String, ByVal objLists As cConfiguredLists) As cConfiguredList
        Dim objList As cConfiguredList = Nothing
        ' A missing key yields Nothing instead of raising an error.
        If objLists.DicList.ContainsKey(strKey) Then
            objList = objLists.DicList(strKey)
        End If
        GetConfigureObjectFromDictionary = objList
    End Function
    Public Function GetCommonConfigureListFromKey(ByVal strKey As String) As cConfiguredList
        On Error GoTo handleerror

        ' If objConfiguredListsKB is still Nothing because ReadGeneralSettings has not run, the
        ' resulting error goes to the handler and the function returns Nothing.
        GetCommonConfigureListFromKey = GetConfigureObjectFromDictionary(strKey, objConfiguredListsKB)
        Exit Function
handleerror:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ClientSettings.GetCommonConfigureListFromKey")
    End Function
    Public Sub New()

        On Error GoTo handleerror
        ' An upper bound of 2 gives three slots, indices 0 to 2, one for each label below.
        ReDim PRO_MESSAGETEMPLATE_DISPLAY(2)
        PRO_MESSAGETEMPLATE_DISPLAY(0) = "Reply Email with a KB as file attachment"
        PRO_MESSAGETEMPLATE_DISPLAY(1) = "Reply Email with a KB as inline "
        PRO_MESSAGETEMPLATE_DISPLAY(2) = "Reply Email with a KB as URL"
        Exit Sub
handleerror:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Global.New")
    End Sub
End Class
