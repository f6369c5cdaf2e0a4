Imports System.Xml

''' <summary>
''' The team settings, kept in the one item "TeamKBSettingsItem" of the SharePoint list
''' TeamKBSettings on the site of registry value SharePointSettingsSiteURL. Each setting is a
''' plain Note column of that item: "strTPS1" (configured KB lists), "GeneralSettings"
''' (cGeneralSettings text, licence included), "ProblemCategories" and "ProblemTypes".
''' The lists and categories members are those of cGlobalSettings.
''' </summary>
Public Class cTeamSettings
    Inherits cGlobalSettings

    Public blnClientMode As Boolean
    Public objGeneralSettings As New cGeneralSettings
    Public dtSettingsListCreatedDate As Date

    Private Const COL_LISTS As String = "strTPS1"
    Private Const COL_GENERAL As String = "GeneralSettings"
    Private Const COL_CATEGORIES As String = "ProblemCategories"
    Private Const COL_TYPES As String = "ProblemTypes"
    Private Const SETTINGS_ITEM As String = "TeamKBSettingsItem"
    Private ReadOnly arrColumns() As String = {COL_LISTS, COL_GENERAL, COL_CATEGORIES, COL_TYPES}
    Private strItemID As String = ""

    Public Sub New()
        objConfiguredListsKB = New cConfiguredLists
    End Sub

    ''' <summary>
    ''' Category names, for a SharePoint choice column.
    ''' </summary>
    Public ReadOnly Property ProblemCategoriesList() As String()
        Get
            Return New List(Of String)(dicProblemCategories.dicList.Values).ToArray()
        End Get
    End Property

    ''' <summary>
    ''' Distinct type names, for a SharePoint choice column.
    ''' </summary>
    Public ReadOnly Property ProblemTypesList() As String()
        Get
            Dim colTypes As New List(Of String)
            For Each objType As cProblemType In dicProblemTypes.dicList.Values
                If Trim(objType.ProblemType) <> "" AndAlso Not colTypes.Contains(Trim(objType.ProblemType)) Then colTypes.Add(Trim(objType.ProblemType))
            Next
            Return colTypes.ToArray()
        End Get
    End Property

    ''' <summary>
    ''' Reads the settings item, loads the stored licence and returns the licence/trial check.
    ''' False when the list or its item cannot be read.
    ''' </summary>
    Public Function ReadSettingsData() As Boolean
        On Error GoTo L0
        ' mLicense reads the list date and licence through objTeamSettings.
        objTeamSettings = Me
        strLicenseXML = ""
        If Not LoadItem(Connection()) Then Return False
        Dim strLicense As String = CStr(objGeneralSettings.GetValue(CONST_LINFO))
        If strLicense <> "" Then strLicenseXML = fncDecrypt(strLicense)
        Return subGetLicense()
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "TeamSettings.ReadSettingsData")
        Return False
    End Function

    ''' <summary>
    ''' Creates the list, its columns and its item where missing, and writes the trial mark when
    ''' no licence is stored yet, so the trial runs from the list's creation date.
    ''' </summary>
    Public Function SetupSettingsDataList() As Boolean
        On Error GoTo L0
        Dim objSP As cSharePointConnection = Connection(), colFields As Dictionary(Of String, XmlNode), strFieldsXML As String = ""
        objTeamSettings = Me
        If Not objSP.SettingsListExists() Then
            If Not objSP.AddList("Team KnowledgeBase settings") Then Return False
        End If
        colFields = objSP.GetListFields(objSP.ListName, False)
        If colFields Is Nothing Then Return False
        For i As Integer = 0 To UBound(arrColumns)
            If Not colFields.ContainsKey(arrColumns(i)) Then strFieldsXML &= NewFieldSP(arrColumns(i), "Note", i + 1, True, True)
        Next
        If strFieldsXML <> "" AndAlso Not objSP.AddNewFields(strFieldsXML) Then Return False
        If GetItemRow(objSP) Is Nothing AndAlso Not objSP.AddSettingItem() Then Return False
        If Not LoadItem(objSP) Then Return False
        If CStr(objGeneralSettings.GetValue(CONST_LINFO)) <> "" Then Return True
        subMarkItem(False)
        Return LoadItem(objSP) AndAlso CStr(objGeneralSettings.GetValue(CONST_LINFO)) <> ""
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "TeamSettings.SetupSettingsDataList")
        Return False
    End Function

    Public Sub SaveConfiguredList(ByVal strSettingName As String, ByVal strValue As String)
        WriteItem(strSettingName, strValue)
    End Sub

    ''' <summary>
    ''' Saves the general settings (licence included) and the problem categories and types.
    ''' </summary>
    Public Sub SaveOtherSettingsToSharePointItem()
        WriteItem(COL_GENERAL, objGeneralSettings.ToStringText(), COL_CATEGORIES, dicProblemCategories.ToStringText(), COL_TYPES, dicProblemTypes.ToStringText())
        LoadProblemTypeCollection()
    End Sub

    Public Function RemoveCommonlyConfiguredListFromSharePoint(ByVal strKey As String) As Boolean
        objConfiguredListsKB.DicList.Remove(strKey)
        Return WriteItem(COL_LISTS, objConfiguredListsKB.ToStringValues())
    End Function

    Private Function Connection() As cSharePointConnection
        Connection = New cSharePointConnection
        If objMySettings IsNot Nothing AndAlso Trim(objMySettings.SharePointSettingsSiteURL) <> "" Then
            Connection.ServerPath = Trim(objMySettings.SharePointSettingsSiteURL)
        Else
            Connection.ServerPath = Trim(ReadSettingFromRegistry(, "SharePointSettingsSiteURL", ""))
        End If
        Connection.ListName = TTS_SETTINGS_LIST
    End Function

    Private Shared Function Attr(ByVal xn As XmlNode, ByVal strName As String) As String
        If xn.Attributes Is Nothing OrElse xn.Attributes.GetNamedItem(strName) Is Nothing Then Return ""
        Return xn.Attributes.GetNamedItem(strName).Value
    End Function

    Private Function GetItemRow(ByVal objSP As cSharePointConnection) As XmlNode
        Dim strFields As String = "<FieldRef Name=""ID"" /><FieldRef Name=""Title"" />", xn As XmlNode
        For Each strName As String In arrColumns
            strFields &= "<FieldRef Name=""" & strName & """ />"
        Next
        xn = objSP.GetListItems(strFields, "")
        If xn Is Nothing Then Return Nothing
        For Each xnRow As XmlNode In xn.SelectNodes("//*[local-name()='row']")
            If Attr(xnRow, "ows_Title") = SETTINGS_ITEM AndAlso Attr(xnRow, "ows_ID") <> "" Then Return xnRow
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the list's Created date ("yyyyMMdd HH:mm:ss") and the settings item into the members.
    ''' </summary>
    Private Function LoadItem(ByVal objSP As cSharePointConnection) As Boolean
        Dim xn As XmlNode = objSP.GetListInfo("", objSP.ListName, False), strValue As String
        Dim objCulture As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        strItemID = ""
        If xn Is Nothing Then Return False
        strValue = Attr(xn, "Created")
        If Not (Date.TryParseExact(strValue, "yyyyMMdd HH:mm:ss", objCulture, Globalization.DateTimeStyles.None, dtSettingsListCreatedDate) _
                OrElse Date.TryParse(strValue, objCulture, Globalization.DateTimeStyles.None, dtSettingsListCreatedDate)) Then Return False
        xn = GetItemRow(objSP)
        If xn Is Nothing Then Return False
        strItemID = Attr(xn, "ows_ID")
        objConfiguredListsKB = New cConfiguredLists
        strValue = Attr(xn, "ows_" & COL_LISTS)
        If strValue <> "" Then objConfiguredListsKB.FromString(strValue)
        objGeneralSettings = New cGeneralSettings
        objGeneralSettings.FromString(Attr(xn, "ows_" & COL_GENERAL))
        ProblemCategories = Attr(xn, "ows_" & COL_CATEGORIES)
        ProblemTypes = Attr(xn, "ows_" & COL_TYPES)
        dicProblemCategories = New cSingleList
        dicProblemCategories.FromString(ProblemCategories)
        dicProblemTypes = New cProblemTypes
        If ProblemTypes <> "" Then dicProblemTypes.FromString(ProblemTypes)
        LoadProblemTypeCollection()
        Return True
    End Function

    ''' <summary>
    ''' Updates the named columns (name, value, name, value ...) of the settings item.
    ''' </summary>
    Private Function WriteItem(ByVal ParamArray arrNameValues() As String) As Boolean
        On Error GoTo L0
        Dim objSP As cSharePointConnection = Connection(), xn As XmlNode
        If strItemID = "" Then
            xn = GetItemRow(objSP)
            If xn Is Nothing Then Return False
            strItemID = Attr(xn, "ows_ID")
        End If
        Dim strBatch As String = "<Method ID=""1"" Cmd=""Update""><Field Name=""ID"">" & strItemID & "</Field>"
        For i As Integer = 0 To UBound(arrNameValues) - 1 Step 2
            strBatch &= fncAddField(arrNameValues(i), arrNameValues(i + 1))
        Next
        xn = objSP.UpdateListItems(strBatch & "</Method>")
        If xn Is Nothing Then Return False
        xn = xn.SelectSingleNode("//*[local-name()='ErrorCode']")
        Return xn IsNot Nothing AndAlso xn.InnerText = "0x00000000"
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "TeamSettings.WriteItem")
        Return False
    End Function
End Class
