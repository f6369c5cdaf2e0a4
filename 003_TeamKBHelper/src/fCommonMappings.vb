' A Windows Forms dialog that lets the user pick a SharePoint list and map each KB field to a
' SharePoint field. It works on a three-column spread grid: column 1 holds the KB field, column 2
' its data type, and column 3 a combo box for the SharePoint field. LoadForm builds the grid and
' lists the KB fields. When a list is already configured, it calls LoadSPList, which reads the
' list's fields into objListFields; ApplyMappings then fills each row's combo and restores saved
' mappings. The list's site URL, name and GUID are kept in tCaseListSiteURL, tCaseListName and
' tCaseListGUID, which every SharePoint call here reads. On save, cmdSave_Click rebuilds
' objMappings from the grid, rejects duplicate or missing mandatory mappings, stores and persists
' the entry, and pushes choice values and schema changes to SharePoint.
Imports AxFPUSpreadADO
Imports System.Xml

Public Class fCommonMappings
    ''' <summary>
    ''' Fields of the current SharePoint list keyed by internal name, replaced by a new instance on
    ''' each LoadSPList that returns fields; ApplyMappings, ApplySelectedMapping, cmdSave_Click and
    ''' AddUpdateChoiceItems all read it, and ApplyMappings does nothing while it is Nothing.
    ''' </summary>
    Dim objListFields As cSharePointFields
    ''' <summary>
    ''' Rebuilt from the grid on every save, set to Nothing when the dialog is left with the Exit
    ''' button and to an empty collection by cmdClearApp_Click.
    ''' </summary>
    Public objMappings As cMappings 'Public variable to pass the mappings to calling application
    ''' <summary>
    ''' The entry being edited; LoadCommonMappingDialog and SelectSiteList replace it with the
    ''' stored entry when CommonConfiguredLists already holds one under the list's key, and
    ''' cmdSave_Click fills it and stores it under that key.
    ''' </summary>
    Public ConfigureListSetting As cConfiguredList
    ''' <summary>
    ''' Site URL, list name and GUID of the selected list; set by LoadForm, LoadCommonMappingDialog
    ''' and SelectSiteList, cleared by cmdClearApp_Click, and used by every SharePoint connection in
    ''' this class.
    ''' </summary>
    Public tCaseListSiteURL As String
    Public tCaseListName As String
    Public tCaseListGUID As String

    ''' <summary>
    ''' Blanks the SharePoint column (3) in each row that holds data, so selections from a
    ''' previously shown list do not survive while LoadSPList refills the combos; columns 1 and 2
    ''' keep their KB field names and types.
    ''' </summary>
    Private Sub ResetGrids()
        On Error GoTo ErrHandler

        Dim tVars
        For i = 1 To FPS.DataRowCnt
            With FPS
                tVars = Nothing
                tVars = ("")
                .SetText(3, i, tVars)
            End With
        Next

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ResetGrids")
    End Sub

    Public Sub SaveConfiguredListsToSharePointSettings(CommonConfiguredLists As cConfiguredLists)
        On Error GoTo ErrHandler

        ' One fixed setting name holds the serialized text of the whole collection, so each call
        ' replaces every stored list entry at once, not just the one edited.
        Const cstrSettingName As String = "strTPS1"
        mVariables.objTeamSettings.SaveConfiguredList(cstrSettingName, CommonConfiguredLists.ToStringValues)

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.SaveConfiguredListsToSharePointSettings")
    End Sub

    Public Sub SaveConfiguredListsToRegistry(strSiteAndListPath As String, CommonConfiguredLists As cConfiguredLists)
        On Error GoTo ErrHandler

        ' Writes the same serialized text of the whole collection to the registry under a fixed
        ' value name, independent of the SharePoint-stored copy.
        Const cstrSettingName As String = "ConfiguredListsKB"
        WriteSettingToRegistry("", cstrSettingName, CommonConfiguredLists.ToStringValues)

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.SaveConfiguredListsToRegistry")
    End Sub

    ''' <summary>
    ''' Returns True only when SharePoint returned at least one field definition; a failed
    ''' connection exits with the default False before the grid is touched. The connection uses the
    ''' form's tCaseList fields, while the parameters only choose the identifier passed to
    ''' GetListFields. Errors raised before the On Error line propagate to the caller.
    ''' </summary>
    Private Function LoadSPList(strURL As String, strListName As String, strListGUID As String, Optional blnReload As Boolean = False) As Boolean
        Dim bConnected As Boolean
        Dim tDic As New Dictionary(Of String, XmlNode)
        Dim tList As String
        Dim oField As cSharePointField
        Dim oNode As XmlNode
        Dim tVal As Object

        bConnected = True

        If ConnectToSharePointListCommonCode(tCaseListSiteURL, tCaseListName, tCaseListGUID) = False Then Exit Function

        ' The GUID wins when present; with no GUID the list name is used, e.g. GUID "" and name
        ' "Cases" queries "Cases".
        If strListGUID <> "" Then
            tList = strListGUID
        Else
            tList = strListName
        End If

        'Will load the SharePoint list fields into objListFields and will update FPS with fields
        On Error GoTo ErrHandler
        tDic = objSharePoint.GetListFields(tList, True)

        If tDic.Count > 0 Then
            LoadSPList = True
            ' A fresh collection so fields from a previously loaded list cannot remain mixed in.
            objListFields = New cSharePointFields             'Re-initiate object to clear the values from previous list

            For Each oNode In tDic.Values
                oField = New cSharePointField
                oField.FromXML(oNode)

                'Only filter fields
                If oField.Hidden = False And oField.bReadOnly = False Then
                    'Only filter field has caption
                    If oField.Caption <> "" Then

                        ' Beyond hidden, read-only and captionless fields, this also drops the
                        ' ContentType field, the Version column and Computed or Calculated types,
                        ' which cannot hold a mapped value; if two definitions share a name, the
                        ' first one kept wins.
                        If oField.Name <> "ContentType" And oField.Caption <> "Version" And oField.FieldType <> "Computed" And oField.FieldType <> "Calculated" Then
                            If objListFields.dicList.ContainsKey(oField.Name) = False Then
                                objListFields.dicList.Add(oField.Name, oField)
                            End If
                        End If
                    End If
                End If
            Next

            ' Reached whenever any definition came back, even if all were filtered out; in that
            ' case dicList is empty and ApplyMappings changes nothing.
            ApplyMappings(blnReload)  'Apply Lookup SharePoint list to the Choice data type
        Else
            ' The message quotes the URL box before it is cleared, so the user sees which list
            ' failed.
            lblWarning.Text = "It seems the SharePoint list '" & txtSharePointListURL.Text & "' does not exist. Try to specify a new SharePoint list"
            txtSharePointListURL.Text = ""
            LoadSPList = False
        End If

        tDic.Clear()
        tDic = Nothing
        tVal = Nothing
        oField = Nothing
        Exit Function

ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "LoadSPList")
    End Function

    ''' <summary>
    ''' Fills every row's SharePoint combo from objListFields and, on a first load, locks the KB
    ''' columns and restores the saved selections. It is called only from LoadSPList, after
    ''' objListFields has been rebuilt.
    ''' </summary>
    Private Sub ApplyMappings(Optional blnReload As Boolean = False)
        '****************************
        'Description : use SharePont list to fill out FPS.spread with dynamic data
        '****************************
        Dim lngRowCount As Long
        Dim tSPField As String, tOutlookField As String, tDataType As String

        On Error GoTo ErrHandler

        If objListFields Is Nothing Then Exit Sub

        If objListFields.dicList.Count > 0 Then
            For i = 1 To FPS.DataRowCnt
                With FPS
                    ' Col and Row select the column 3 cell of row i, so the TypeComboBoxList
                    ' assignment below applies to that cell only.
                    .Col = 3
                    .Row = i
                    tDataType = Nothing
                    tOutlookField = Nothing
                    Call FPS.GetText(1, i, tOutlookField)

                    'Below code is get the best SharePoint field linking to KB case items and KB field. The SharePoint will be populated
                    If FPS.GetText(2, i, tDataType) Then
                        ' The combo items come from objListFields filtered by this row's data type
                        ' (column 2) and KB field (column 1); a row whose type cell reads back as
                        ' empty keeps its previous list.
                        .TypeComboBoxList = objListFields.ToDropDownList(tDataType, tOutlookField) 'Sharepoint filed list
                    End If
                End With
            Next

            ' blnReload is True when FPS_ComboSelChange reloads after creating a field; the user's
            ' current column 3 choices are then kept instead of being overwritten by the saved
            ' mappings.
            If blnReload = False Then
                'Lock the column for Outlook for field name and type
                FPS.BackColorStyle = 3
                ' Locks columns 1 and 2 over all MaxRows rows, leaving only the SharePoint column
                ' editable.
                LockCells(1, 2, 1, FPS.MaxRows, True)

                'Load back any existing mappings
                ApplySelectedMapping(ConfigureListSetting.Mappings)
            End If
        End If

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ApplyMappings")
    End Sub

    ''' <summary>
    ''' For each saved mapping it scans every row, compares column 1 with the mapping's Outlook
    ''' field case-insensitively and writes the SharePoint field's caption into column 3. The
    ''' caption is written because the combo lists captions; cmdSave_Click later turns it back into
    ''' an internal name. A mapping whose SharePoint field is no longer in objListFields is skipped
    ''' and its cell stays blank.
    ''' </summary>
    Private Sub ApplySelectedMapping(objMappings As cMappings)
        Dim lngRow As Long
        Dim tMap As cMapping
        Dim tField As cSharePointField
        Dim tVar, tOutlookField

        On Error GoTo ErrHandler

        For Each tMap In objMappings.dicList.Values
            For lngRow = 1 To FPS.DataRowCnt
                tOutlookField = Nothing
                FPS.GetText(1, lngRow, tOutlookField)
                If LCase(tOutlookField) = LCase(tMap.OutlookField) Then
                    If (objListFields.dicList.ContainsKey(tMap.SharePointField)) Then
                        'get the SharePoint field name for the column
                        tField = objListFields.dicList.Item(tMap.SharePointField)

                        tVar = tField.Caption
                        FPS.SetText(3, lngRow, tVar)
                    End If
                End If
            Next
        Next

        Exit Sub

ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ApplySelectedMapping")
    End Sub

    ''' <summary>
    ''' Sets up three columns with header texts in row 0 and turns column 3 into a combo box; the
    ''' TypeHAlign and CellType properties apply to whichever column was last assigned to Col.
    ''' </summary>
    Private Sub subSetupGrid()
        On Error GoTo ErrHandler

        Dim strOutlookField As String

        strOutlookField = "Outlook Field"
        Me.Text = "Settings : " & "Fields Mapping"
        With FPS
            .FontName = "Tahoma"
            .UnitType = FPUSpreadADO.UnitTypeConstants.UnitTypeTwips

            .MaxCols = 3
            .SetText(1, 0, strOutlookField)
            .Col = 1
            .SetText(2, 0, "Data Type")

            ' Centre alignment is applied with Col set to 2, so it affects the data type column;
            ' the combo cell type below is applied with Col set to 3.
            .Col = 2
            .TypeHAlign = FPUSpreadADO.TypeHAlignConstants.TypeHAlignCenter
            .SetText(3, 0, "SharePoint Field")
            .Col = 3
            .CellType = FPUSpreadADO.CellTypeConstants.CellTypeComboBox
            .UserColAction = FPUSpreadADO.UserColActionConstants.UserColActionSort
        End With

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSetupGrid")
    End Sub

    ''' <summary>
    ''' Applies Lock to the rectangle from (Col, Row) to (col2, row2). BlockMode must be on for the
    ''' property to cover the whole block and switched off afterwards so later single-cell property
    ''' sets on FPS affect only one cell.
    ''' </summary>
    Public Sub LockCells(Col As Long, col2 As Long, Row As Long, row2 As Long, celllock As Boolean)
        On Error GoTo ErrHandler
        With FPS
            .Col = Col
            .Col2 = col2
            .Row = Row
            .Row2 = row2
            .BlockMode = True
            .Lock = celllock
            .BlockMode = False
        End With
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.LockCells")
    End Sub

    ''' <summary>
    ''' Hide keeps the form instance alive, unlike Close in cmdSave_Click; the Nothing value marks
    ''' that no mapping was saved this time.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        objMappings = Nothing
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Sends one Update command that sets a lookup field on the item whose ID is strReportID. It
    ''' then returns the ows_ID attribute from the second child of the response's first child. It
    ''' returns "" when the connection fails, when objSharePoint is Nothing or when no ows_ID
    ''' attribute is found. Unlike the other SharePoint calls here, it connects without passing the
    ''' form's list fields.
    ''' </summary>
    Public Function LoadLookUpSharePointField(strReportID As String, strName As String, strvalue As String) As String
        Dim strListName As String
        Dim strListGUID As String
        Dim strNewList As String
        Dim bConnected As Boolean
        Dim xNode As XmlNode
        Dim xAttribute As XmlAttribute
        Dim strCaseID As String
        Dim strMethod As String

        strMethod = ""
        strCaseID = ""

        bConnected = True

        'Connect to SharePoint 
        If ConnectToSharePointListCommonCode() = False Then Return ""

        strListName = objSharePoint.ListName
        strListGUID = objSharePoint.ListGUID

        If strListGUID <> "" Then
            strNewList = strListGUID
        Else
            strNewList = strListName
        End If

        On Error GoTo ErrHandler
        If Not (objSharePoint Is Nothing) Then
            ' For ID 7, field Cat and value A&B the finished text is <Method ID="1"
            ' Cmd="Update"><Field Name="ID">7</Field><Field Name ="Cat"
            ' Type="Lookup">A&amp;B</Field></Method>.
            strMethod = "<Method ID='1' Cmd='Update'>"
            strMethod = strMethod & "<Field Name='ID'>" & strReportID & "</Field>"
            strMethod = strMethod & "<Field Name ='" & System.Security.SecurityElement.Escape(strName) & "' Type='Lookup'>" & System.Security.SecurityElement.Escape(strvalue) & "</Field>"
            strMethod = strMethod & "</Method>"
            ' The method XML is written with single quotes and then converted to double quotes.
            ' strName and strvalue are escaped above, so their own quotes, apostrophes, ampersands
            ' and angle brackets stay as they are.
            strMethod = Replace(strMethod, "'", Chr(34))
            xNode = objSharePoint.UpdateListItems(strMethod)

            If Not xNode Is Nothing Then
                If (xNode.HasChildNodes) Then
                    If (xNode.FirstChild.HasChildNodes) Then
                        'Change to another node to get new case id from SharePoint
                        For Each xAttribute In xNode.FirstChild.ChildNodes(1).Attributes
                            If xAttribute.Name = "ows_ID" Then
                                strCaseID = xAttribute.Value
                                Exit For
                            End If
                        Next xAttribute
                    End If
                End If
            End If

            LoadLookUpSharePointField = strCaseID
        End If

        xNode = Nothing
        xAttribute = Nothing
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err.Description & vbCrLf & vbCrLf & strMethod, Err.Number, Erl(), "modSharePoint.LoadLookUpSharePointField")
    End Function

    ''' <summary>
    ''' Turns column 3 captions back into internal SharePoint names and validates the result. When
    ''' it passes, the configured entry is stored, persisted and pushed to SharePoint before the
    ''' form closes. A failed validation leaves the form open with a warning.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim lngRowCount As Long
        Dim tMapping As cMapping
        Dim tSPField As String, tOutlookField As String, tDataType As String
        Dim strMsg As String
        Dim strUnmappedFields As String

        On Error GoTo ErrHandler
        objMappings = New cMappings

        For lngRowCount = 1 To FPS.DataRowCnt
            tDataType = Nothing
            ' Column 3 holds the field caption chosen in the combo; rows left blank produce no
            ' mapping.
            FPS.GetText(3, lngRowCount, tDataType)

            'get the SharePoint field name for the column
            If Trim(tDataType) <> "" Then
                tOutlookField = Nothing
                FPS.GetText(1, lngRowCount, tOutlookField)
                tMapping = New cMapping

                With tMapping
                    .OutlookField = Trim(tOutlookField)
                    ' The caption from the grid is turned back into the internal SharePoint field
                    ' name that cMapping stores.
                    tSPField = objListFields.GetSharePointFieldName(Trim(tDataType))
                    .SharePointField = tSPField
                End With

                'Add mapping to collection
                If objMappings.dicList.ContainsKey(tMapping.OutlookField) = False Then
                    objMappings.dicList.Add(tMapping.OutlookField, tMapping)
                End If

            End If
        Next lngRowCount

        'Check to see if same SharePoint field is selected for different outlook fields
        strMsg = DuplicateFields(objMappings)
        If strMsg <> "" Then
            lblWarning.Text = strMsg
        Else 'check to see if two mandatory fields are mapped  
            strUnmappedFields = UnMappedFieldsKB(objMappings)
            If strUnmappedFields <> "" Then
                ' A comma in the returned text is taken to mean several names, switching the
                ' message to a list form; e.g. "Subject" alone becomes "Subject field is mandatory
                ' for mapping."
                If InStr(strUnmappedFields, ",") > 0 Then
                    strUnmappedFields = "The following fields are mandatory for mapping:" & vbCrLf & strUnmappedFields
                Else
                    strUnmappedFields = strUnmappedFields & " field is mandatory for mapping."
                End If

                lblWarning.Text = strUnmappedFields
            Else
                With ConfigureListSetting
                    .strFolderPath = "" 'Not used in Case databaset in the common dialog settings list
                    .ListSiteURL = tCaseListSiteURL
                    .ListName = tCaseListName
                    .ListGUID = tCaseListGUID
                    .Mappings = objMappings
                    ' The key is built from site URL and list name; an existing entry under it is
                    ' replaced, so each list keeps a single mapping set.
                    SelectedKey = GetKeyName(tCaseListSiteURL, tCaseListName)

                    If CommonConfiguredLists.DicList.ContainsKey(SelectedKey) = False Then
                        CommonConfiguredLists.DicList.Add(SelectedKey, ConfigureListSetting)
                    Else
                        CommonConfiguredLists.DicList.Item(SelectedKey) = ConfigureListSetting
                    End If

                    'Reset the warning label
                    lblWarning.Text = "Please wait... saving the mapping settings..."
                    lblWarning.Visible = True

                    objSelectedConfigureList = ConfigureListSetting

                    ' The order matters: the entry is stored in CommonConfiguredLists before the
                    ' whole collection is persisted, and AddUpdateChoiceItems still reads the
                    ' grid, so it must run before Close and Dispose below.
                    SaveConfiguredListsToSharePointSettings(CommonConfiguredLists)

                    'Add choice items to SharePoint list
                    Call AddUpdateChoiceItems()

                    'Send event to Outlook to re-set the Outlook items cache index and folder
                    subSendMessage(0)

                End With

                Me.Close()

                'Clear the objects
                On Error Resume Next
                Me.Dispose()
                Err.Clear()
            End If
        End If

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.cmdSave.Click")
    End Sub

    ''' <summary>
    ''' For every row with a SharePoint field chosen, it updates SharePoint according to column 2. A
    ''' Choice row pushes the value list from GetChoiceList. An HTMLBody Note row updates the field
    ''' schema with blnPlainNote False, and a Note row whose KB field starts with CF_ does so with
    ''' True. Other rows are left alone. The type comparisons are case-sensitive.
    ''' </summary>
    Private Sub AddUpdateChoiceItems()
        '***************************
        'Description: add new list items to choice field (e.g. when a new Outlook category is added, then update the sharepoint list Category field
        '***************************
        Dim lngRowCount As Long
        Dim tMapping As cMapping
        Dim tSPField As String, tOutlookField As String, tDataType As String
        Dim varChoice As Object

        On Error GoTo ErrHandler

        For lngRowCount = 1 To FPS.DataRowCnt
            Dim intIndex As Integer

            tSPField = Nothing
            FPS.GetText(3, lngRowCount, tSPField)
            tDataType = Nothing
            FPS.GetText(2, lngRowCount, tDataType)
            'get the SharePoint field name for the column
            If Trim(tSPField) <> "" Then
                tOutlookField = Nothing
                FPS.GetText(1, lngRowCount, tOutlookField)

                If tDataType = "Choice" Then 'Update choice items with new category
                    Dim strChoiceSPField As String
                    ' Column 3 holds a caption, so it is converted to the internal name; the
                    ' caption itself is passed on as the display name.
                    strChoiceSPField = objListFields.GetSharePointFieldName(Trim(tSPField))
                    varChoice = GetChoiceList(tOutlookField)
                    ' UBound under Resume Next serves as a check: if the returned value is not an
                    ' array the call raises, Err.Number is nonzero and the push is skipped; the
                    ' normal handler is restored right after.
                    If Not (varChoice Is Nothing) Then 'The Outlook field name here
                        On Error Resume Next

                        intIndex = UBound(varChoice)
                        If Err.Number = 0 Then
                            Call populateFieldsToChoiceFieldSP(tCaseListSiteURL, tCaseListName, tCaseListGUID, strChoiceSPField, tSPField, varChoice)
                        End If
                        Err.Clear()
                        On Error GoTo ErrHandler
                    End If
                ElseIf tDataType = "Note" Then
                    If tOutlookField = "HTMLBody" Then
                        'Some other implemention is done for this field
                        Dim strChoiceSPField As String
                        strChoiceSPField = objListFields.GetSharePointFieldName(Trim(tSPField))
                        UpdateSharePointCaseFieldSchemaSP(strChoiceSPField, tSPField, tDataType, False) 'Remove the signature before replying a mail item
                    ElseIf Strings.Left(tOutlookField, 3) = "CF_" Then 'Not blank
                        Dim strChoiceSPField As String
                        strChoiceSPField = objListFields.GetSharePointFieldName(Trim(tSPField))
                        UpdateSharePointCaseFieldSchemaSP(strChoiceSPField, tSPField, tDataType, True)
                    End If
                End If
            End If
        Next lngRowCount

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.AddUpdateChoiceItems")
    End Sub

    ''' <summary>
    ''' Only ProblemCategory and ProblemType return lists, taken from the team settings; Technician
    ''' and every other name return Nothing, so AddUpdateChoiceItems skips them. The match is
    ''' case-sensitive.
    ''' </summary>
    Public Function GetChoiceList(strOutlookField As String) As Object
        Dim objChoiceVals As Object

        objChoiceVals = Nothing

        Select Case strOutlookField
            Case "ProblemCategory"
                objChoiceVals = mVariables.objTeamSettings.ProblemCategoriesList
            Case "ProblemType"
                objChoiceVals = mVariables.objTeamSettings.ProblemTypesList
            Case "Technician"
            Case Else

        End Select

        GetChoiceList = objChoiceVals
    End Function

    ''' <summary>
    ''' Connects again on every call; it returns False when the connection fails or objSharePoint is
    ''' Nothing, otherwise whatever the schema update reports.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchemaSP(strChoiceSPField As String, strChoiceDisplayName As String, strDataType As String, Optional blnPlainNote As Boolean = False) As Boolean
        '****************************
        'Description: Update the schema of a field in the SharePoint list
        '****************************
        On Error GoTo ErrHandler
        Dim bConnected As Boolean

        bConnected = True 'Connect to the SharePoint server

        If ConnectToSharePointListCommonCode(tCaseListSiteURL, tCaseListName, tCaseListGUID) = False Then Exit Function

        On Error GoTo ErrHandler
        If Not (objSharePoint Is Nothing) Then
            UpdateSharePointCaseFieldSchemaSP = objSharePoint.UpdateSharePointCaseFieldSchema(strChoiceSPField, strChoiceDisplayName, strDataType, blnPlainNote)
        End If

        Exit Function

ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.UpdateSharePointCaseFieldSchemaSP")
    End Function

    ''' <summary>
    ''' Compares every pair of mappings and returns a message for the first pair found that shares a
    ''' SharePoint field. It returns "" when every mapping has its own field. E.g. Subject and Body
    ''' both mapped to Title yields "'Subject' and 'Body' cannot be mapped to the same SharePoint
    ''' field."
    ''' </summary>
    Private Function DuplicateFields(objMappings As cMappings) As String
        Dim tSetting As String
        Dim tItem As cMapping, tItem2 As cMapping
        Dim tReturnMsg As String

        tReturnMsg = ""
        On Error GoTo ErrHandler

        Dim blnDuplicated As Boolean
        blnDuplicated = False
        'loop through settings and find all duplicated fields
        For Each tItem In objMappings.dicList.Values
            For Each tItem2 In objMappings.dicList.Values
                ' The Outlook-field test stops a mapping from matching itself; the dictionary keys
                ' are unique, so only genuine pairs trigger.
                If tItem.SharePointField = tItem2.SharePointField And tItem2.OutlookField <> tItem.OutlookField Then
                    tReturnMsg = "'" & tItem.OutlookField & "' and '" & tItem2.OutlookField & "' cannot be mapped to the same SharePoint field."
                    GoTo ExitFunction
                End If
            Next tItem2
        Next tItem

ExitFunction:
        'Return all errors
        DuplicateFields = tReturnMsg

        Exit Function

ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.DuplicateFields")
    End Function

    ''' <summary>
    ''' Acts only when the selected combo text equals CONST_NEW_FIELD. It asks for a name and
    ''' creates a SharePoint field of the type matching column 2. It then reloads the list with
    ''' blnReload True so every combo includes the new field without losing current selections, and
    ''' writes the new name into the cell. A cancelled or empty input clears the cell.
    ''' </summary>
    Private Sub FPS_ComboSelChange(ByVal sender As Object, ByVal e As AxFPUSpreadADO._DSpreadEvents_ComboSelChangeEvent) Handles FPS.ComboSelChange
        On Error GoTo ErrHandler
        Dim tDataType As String
        Dim varDisplayName As Object, varDataType As Object
        Dim strCustomFieldName As String

        varDisplayName = Nothing
        FPS.GetText(e.col, e.row, varDisplayName)
        varDataType = Nothing
        FPS.GetText(2, e.row, varDataType)

        tDataType = GetEquivalentSharePointDataType(CStr(varDataType))

        If CStr(varDisplayName) = CONST_NEW_FIELD Then
            ' TopMost is dropped while the input box is open so it cannot be hidden behind this
            ' form, then restored.
            Me.TopMost = False

            strCustomFieldName = InputBox("Specify a unique name for the new field!", "Field Name")
            varDisplayName = ""
            Me.TopMost = True
            If strCustomFieldName = "" Then
                FPS.SetText(e.col, e.row, varDisplayName)
            Else
                varDisplayName = strCustomFieldName

                If (AddNewFieldToSharePointList(strCustomFieldName, tDataType)) Then
                    'Refresh the list of fields and combo box reference with updated SharePoint list field
                    LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, True)

                    FPS.SetText(e.col, e.row, varDisplayName)
                End If
            End If
        End If
ExitSub:
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.FPS_ComboSelChange")
        ' Resume ExitSub ends the error state so the event handler returns normally.
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Connects on each call and returns False when the connection fails or objSharePoint is
    ''' Nothing; otherwise it returns what AddSingleField reports.
    ''' </summary>
    Public Function AddNewFieldToSharePointList(strFieldName As String, strDataType As String) As Boolean
        '****************************
        'Description: Add a new field to the SharePoint list
        '****************************
        On Error GoTo ErrHandler

        If ConnectToSharePointListCommonCode(tCaseListSiteURL, tCaseListName, tCaseListGUID) = False Then Exit Function

        On Error GoTo ErrHandler
        If Not (objSharePoint Is Nothing) Then
            AddNewFieldToSharePointList = objSharePoint.AddSingleField(strFieldName, strDataType)
        End If

        Exit Function

ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.AddNewFieldToSharePointList")
    End Function

    ''' <summary>
    ''' Loads a list chosen by the caller the same way SelectSiteList does after a choice. It sets
    ''' the list fields, picks the stored or a fresh ConfigureListSetting, clears column 3 and loads
    ''' the SharePoint fields with saved mappings. It then enables saving and enlarges the form.
    ''' Nothing happens unless both URL and list name are given.
    ''' </summary>
    Public Sub LoadCommonMappingDialog(tListURL_temp As String, tListName_temp As String, tListGUID_temp As String)
        Dim strSelectedKey As String

        On Error GoTo ErrHandler

        If tListURL_temp <> "" And tListName_temp <> "" Then
            'pre-load the SharePoint table settings
            tCaseListSiteURL = tListURL_temp
            tCaseListName = tListName_temp
            tCaseListGUID = tListGUID_temp
            txtSharePointListURL.Text = fncClearEndSlash(tListURL_temp) + "/Lists/" + tListName_temp
            lblWarning.Text = "Now configure fields mapping between Outlook and SharePoint"
            FPS.Visible = True
            showProgressDialog()

            If ConfigureListSetting Is Nothing Then
                ConfigureListSetting = New cConfiguredList
            End If
            ' A new entry, so the one of the list shown before (stored under its own key) is kept.
            ' If the list already has a stored entry, the form then uses that stored object
            ' itself, so later edits change the same instance.
            ConfigureListSetting = New cConfiguredList With {.Mappings = New cMappings}

            'Load the existing mappings of the selected list
            strSelectedKey = GetKeyName(tCaseListSiteURL, tCaseListName)
            ' A stored entry under the same key replaces the fresh one, so its saved mappings are
            ' applied by LoadSPList below.
            If CommonConfiguredLists.DicList.ContainsKey(strSelectedKey) Then
                ConfigureListSetting = CommonConfiguredLists.DicList.Item(strSelectedKey)
            End If

            ResetGrids()
            LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, False)

            EndProgressDialog()

            cmdSave.Enabled = True
            Me.MaximizeBox = True
            Me.Height = 580

            ' Vertical centring only; any error while positioning is ignored.
            On Error Resume Next
            Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2
            Err.Clear()
        End If

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.LoadCommonMappingDialog")
    End Sub

    ''' <summary>
    ''' Shows the list chooser modally and, when it returns both a site and a list name, adopts them
    ''' and returns True. The grid is reloaded only if the displayed URL changed, compared
    ''' case-insensitively, so choosing the same list again keeps unsaved selections. If this form
    ''' is not yet visible and a list was chosen, it is then shown modally.
    ''' </summary>
    Public Function SelectSiteList() As Boolean
        Dim tURL As String

        On Error GoTo ErrHandler

        Dim strSiteURL As String
        Dim strSPUsername As String
        Dim strSPPassword As String
        Dim strListName As String
        Dim strListGUID As String
        Dim strOldURL As String
        Dim strSelectedKey As String

        strOldURL = ""
        If Trim(txtSharePointListURL.Text) <> "" Then
            strOldURL = (Trim(txtSharePointListURL.Text)) 'Save the old url to compare if the list is changed, then clear the old mapping info
        End If

        Me.TopMost = False
        fChooseList = New fChooseSharePointList
        If Trim(txtSharePointListURL.Text) = "" Then
            ' With no list displayed, the chooser is told not to preload saved list settings.
            fChooseList.blnLoadSavedListSettings = False
        End If
        fChooseList.ShowDialog()
        Me.TopMost = True

        ' From here to the end errors are ignored, so the ErrHandler below is no longer reached.
        On Error Resume Next
        If Not (fChooseList Is Nothing) Then
            strSiteURL = fChooseList.SelectedSiteURL
            strListName = fChooseList.SelectedListName
            strListGUID = fChooseList.SelectedListGUID
            If strSiteURL <> "" And strListName <> "" Then
                SelectSiteList = True
                'pre-load the SharePoint table settings
                tCaseListSiteURL = strSiteURL
                tCaseListName = strListName
                tCaseListGUID = strListGUID
                txtSharePointListURL.Text = fncClearEndSlash(strSiteURL) + "/Lists/" + strListName
                lblWarning.Text = "Now configure fields mapping between Outlook and SharePoint"
                FPS.Visible = True

                If LCase(strOldURL) <> LCase(txtSharePointListURL.Text) Then
                    showProgressDialog()

                    'Load the existing mappings of the selected list
                    ' A new entry, so the one of the list shown before (stored under its own key) is kept.
                    ConfigureListSetting = New cConfiguredList With {.Mappings = New cMappings}
                    strSelectedKey = GetKeyName(tCaseListSiteURL, tCaseListName)

                    If CommonConfiguredLists.DicList.ContainsKey(strSelectedKey) Then
                        ConfigureListSetting = CommonConfiguredLists.DicList.Item(strSelectedKey)
                    End If

                    ResetGrids()
                    LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, False)

                    EndProgressDialog()

                    cmdSave.Enabled = True
                    Me.MaximizeBox = True
                    Me.Height = 580

                    On Error Resume Next
                    Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2
                    Err.Clear()
                End If
            Else
                SelectSiteList = False
            End If

            fChooseList.Close()
        End If
        On Error Resume Next
        fChooseList = Nothing
        Err.Clear()

        If Me.Visible = False And SelectSiteList = True Then
            Me.ShowDialog()
        End If

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSharePointMapping.SelectSiteList")
    End Function

    Private Sub cmdSharePointListURL_Click(sender As Object, e As EventArgs) Handles cmdSharePointListURL.Click
        Call SelectSiteList()
    End Sub

    ''' <summary>
    ''' After a Yes answer it clears the URL box, the list fields and objMappings, disables Save and
    ''' shrinks the form to its compact height. ConfigureListSetting and the stored entries in
    ''' CommonConfiguredLists are not changed.
    ''' </summary>
    Private Sub cmdClearApp_Click(sender As Object, e As EventArgs) Handles cmdClearApp.Click
        Dim nResponse As MsgBoxResult

        On Error GoTo ErrHandler
        If txtSharePointListURL.Text <> "" Then
            nResponse = MsgBox("Are you sure you want to reset the SharePoint list and the mapping information?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team KnowledgeBase Helper")
            If nResponse = MsgBoxResult.Yes Then
                txtSharePointListURL.Text = ""

                'Clear the Sharepoint URL and SharePoint list name
                tCaseListSiteURL = ""
                tCaseListName = ""
                tCaseListGUID = ""

                'Clear all mappings
                objMappings = New cMappings
                lblWarning.Text = ""


                cmdSave.Enabled = False
                Me.MaximizeBox = False
                Me.Height = 285
            End If
        End If
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSharePointMapping.cmdSharePointListURL_Click")
    End Sub

    ''' <summary>
    ''' Keeps a minimum width of 660 in all cases and a minimum height of 500 only while a list is
    ''' shown; without a list the form may stay at the compact 285 height.
    ''' </summary>
    Private Sub fSharePointMapping_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        On Error Resume Next
        If Me.Width < 660 Then
            Me.Width = 660
        End If

        If txtSharePointListURL.Text <> "" Then
            If Me.Height < 500 Then
                Me.Height = 500
            End If
        End If

        Err.Clear()
    End Sub

    '*****************************SharePoint mapping functions

    Private Function GetFolderTypeName() As String
        'Now return the common mapping table is for mail item to SharePoint fields mapping
        GetFolderTypeName = "Mail Items"
    End Function

    ''' <summary>
    ''' Builds the grid, lists the KB fields and, when ConfigureListSetting names a list, loads its
    ''' SharePoint fields and saved mappings; otherwise it disables Save and shrinks the form. With
    ''' ConfigureListSetting Nothing it exits after the first grid setup, leaving an empty grid.
    ''' </summary>
    Public Sub LoadForm()
        Dim strListURL As String

        On Error GoTo ErrHandler

        'Create the Grid and load column header and list view control
        subSetupGrid()

        If ConfigureListSetting Is Nothing Then
            Exit Sub
        End If

        With ConfigureListSetting
            tCaseListSiteURL = .ListSiteURL
            tCaseListName = .ListName
            tCaseListGUID = .ListGUID

            strListURL = Trim(.ListSiteURL)
            If strListURL <> "" Then
                ' The displayed address is the site URL passed through fncClearEndSlash, then
                ' "/Lists/" and the trimmed list name; an empty site URL leaves it blank.
                strListURL = fncClearEndSlash(strListURL) + "/Lists/" + Trim(.ListName)
            End If
        End With

        'Reset fields to blank SharePoint list fields
        subSetupGrid()

        On Error GoTo ErrHandler
        'Populate the Outlook field name
        LoadFields()

        txtSharePointListURL.Text = strListURL

        'If the spread sheet does not have a fields then the grid will not be visible here

        If Trim(txtSharePointListURL.Text) <> "" Then
            'Load SharePoint list and populate fields
            LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, False)
        Else
            cmdSave.Enabled = False
            Me.MaximizeBox = False
            Me.Height = 285
        End If

        ' Called on both branches, whether or not a progress dialog was started here.
        EndProgressDialog()

        'Reset the grid control to accomodate sharepoint list fields
        GridResize()

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.LoadForm")
    End Sub

    ''' <summary>
    ''' Sizes the three columns in a 2:1:2 ratio from the control width times the screen's bits per
    ''' pixel, in the twips unit set by subSetupGrid; e.g. width 600 at 32 bpp gives 3200, 1600 and
    ''' 3200. Errors are ignored.
    ''' </summary>
    Public Sub GridResize()
        On Error Resume Next
        With FPS
            .ColWidth(1) = (FPS.Width / 6) * Screen.PrimaryScreen.BitsPerPixel
            .ColWidth(2) = (FPS.Width / 12) * Screen.PrimaryScreen.BitsPerPixel
            .ColWidth(3) = (FPS.Width / 6) * Screen.PrimaryScreen.BitsPerPixel
        End With

        Err.Clear()
    End Sub

    Public Sub LoadFields()
        On Error GoTo ErrHandler

        '----------------------------------Outlook fields --------------------------------------------
        'List all KB fields
        Call ListAllFields(colKbFields)

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.Form_Load")
    End Sub

    ''' <summary>
    ''' Sets the row count to the number of KB fields and writes their array starting at row 1,
    ''' column 1. It then tints columns 1 and 2 light yellow. ApplyMappings later reads the data
    ''' type from column 2 of these rows.
    ''' </summary>
    Public Sub ListAllFields(objFieldsCol As cOutlookFields)
        On Error GoTo ErrHandler
        With FPS
            .MaxRows = objFieldsCol.dicList.Count
        End With

        FPS.SetArray(1, 1, objFieldsCol.ToArray)

        With FPS
            .Col = 1
            .Col2 = 2
            .BlockMode = True
            .BackColor = Color.LightYellow
            .BlockMode = False
        End With

ExitSub:
        Exit Sub

ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMappingKB.ListAllFields")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Colours columns 1 and 2 of each filled row: misty rose for the fields IsMandatoryFields
    ''' names, beige for the rest.
    ''' </summary>
    Private Sub LoadBackColorForGrid()
        Dim vars As Object
        On Error GoTo ErrHandler

        For i = 1 To FPS.DataRowCnt
            vars = Nothing

            If FPS.GetText(1, i, vars) Then
                If vars <> "" Then
                    FPS.Row = i
                    FPS.Col = 1
                    FPS.Col2 = 2
                    FPS.BlockMode = True
                    If IsMandatoryFields(vars) Then
                        FPS.BackColor = Color.MistyRose
                    Else
                        FPS.BackColor = Color.Beige
                    End If
                    FPS.BlockMode = False
                End If
            End If
        Next

        Exit Sub

ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.LoadBackColorForGrid")
    End Sub

    ''' <summary>
    ''' Case-insensitive; these four KB fields are treated as required.
    ''' </summary>
    Public Function IsMandatoryFields(strOutlookFieldName As String) As Boolean
        Select Case LCase(strOutlookFieldName)
            Case "problemcategory", "problemtype", "subject", "htmlbody"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' True for names starting with CL_ or CF_ in any case, e.g. "cf_Region" gives True and
    ''' "Region" gives False.
    ''' </summary>
    Public Function IsCustomListFields(strOutlookFieldName As String) As Boolean
        If Strings.Left(UCase(strOutlookFieldName), 3) = "CL_" Then
            Return True
        ElseIf Strings.Left(UCase(strOutlookFieldName), 3) = "CF_" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Case-insensitive match against a fixed set of Outlook property names whose values come from
    ''' a fixed set.
    ''' </summary>
    Public Function IsChoiceDataType(strOutlookProperty As String) As Boolean
        Select Case LCase(strOutlookProperty)
            Case "importance", "flagstatus", "flagicon", "sensitivity", "bodyformat", "busystatus", "downloadstate", "status", "meetingstatus", "netmeetingtype", "gender", "selectedmailingaddress", "delegationstate", "ownership", "responsestatus", "recurrencestate"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Sorts the rows from 1 to DataRowCnt across all columns, using Col as the key column, so
    ''' empty rows below the data stay in place.
    ''' </summary>
    Public Sub SortCol(Col As Long)
        '*****************************************************
        'Description: This Sub sorts the grid rows by the selected column
        '*****************************************************
        On Error GoTo ErrHandler

        Call FPS.Sort(1, 1, FPS.MaxCols, FPS.DataRowCnt, FPUSpreadADO.SortByConstants.SortByRow, Col, 1)

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.SortCol")
    End Sub

    ''' <summary>
    ''' Maps a custom field type label to a fixed number; an unmatched label leaves the Long at 0,
    ''' which is converted to Integer on return.
    ''' </summary>
    Private Function GetOutlookDataTypeFromCustomField(strType As String) As Integer
        Dim lngOutlookDataType As Long

        'Return the Outlook property type
        Select Case strType
            Case "Currency"
                lngOutlookDataType = 14
            Case "Date/Time"
                lngOutlookDataType = 5
            Case "Numeric"
                lngOutlookDataType = 3
            Case "Text"
                lngOutlookDataType = 1
            Case "Yes/No"
                lngOutlookDataType = 6
            Case "Note"
                lngOutlookDataType = 1000000
            Case Else
        End Select

        GetOutlookDataTypeFromCustomField = lngOutlookDataType
    End Function
End Class
