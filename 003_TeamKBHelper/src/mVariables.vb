''' <summary>
''' Objects and values shared by the Helper, the Client and the Admin.
''' </summary>
Public Module mVariables
    Public objSharePoint As cSharePointConnection
    Public objSettingsDataSharePoint As cSharePointConnection
    Public objSelectedConfigureList As cConfiguredList
    ''' <summary>
    ''' GetEmailTemplate reads its templates through this object's MessageTemplates, so it has to be
    ''' set before any notification template is fetched.
    ''' </summary>
    Public objClientSettings As cGlobalSettings
    ''' <summary>
    ''' frmListManager copies the problem categories and types from it on load and puts its edited
    ''' lists back into it on save.
    ''' </summary>
    Public objTeamSettings As cTeamSettings
    Public objUISettings As cUISettings
    Public objMySettings As cMySettings
    Public CommonConfiguredLists As cConfiguredLists
    Public colKbFields As cOutlookFields
    ' "NEW", "" or a GetKeyName key.
    Public SelectedKey As String = ""
    Public RootFolderStoreID As String = ""
    Public RootFolderEntryID As String = ""
    Public strProblemCategory As String = ""
    Public strProblemType As String = ""
    Public blnDisconnectedNetworkMessageDisplayed As Boolean = False
    Public blnSkipBatchProcessing As Boolean = False
    Public fChooseList As fChooseSharePointList
    Public fCommonList As fChooseCommonLists
    Public fCommonMappingDialog As fCommonMappings
End Module
