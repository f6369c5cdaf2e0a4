' Wraps the Outlook object model for the rest of the program. It attaches to or starts Outlook,
' resolves folders by ID or path, reads and writes user properties on items, and turns Outlook
' enum values and category colours into display text. The module-level oua and ounCurrNameSpace
' are the shared state: subGetOutlook fills them, and other routines call it when oua is Nothing,
' while subKillOutlookObjects releases them. The folder lookups need the namespace set before they
' run. funcGetFullFolderPath produces "\\store\folder" strings that funcFolderFromPath parses
' back, and most routines resume past COM errors and return Nothing, 0 or empty text.
Imports Microsoft.Office.Interop

Public Module mOutlookCode

#Region "Public Variables"
    ''' <summary>
    ''' Shared Outlook application reference. subGetOutlook fills it when empty and
    ''' subKillOutlookObjects releases it; routines here that need Outlook call subGetOutlook first
    ''' when it is Nothing.
    ''' </summary>
    Public oua As Outlook.Application
    Public oufApplicationFolder As Outlook.MAPIFolder
    ''' <summary>
    ''' MAPI namespace taken from oua in subGetOutlook or subGetRootCurrent. funcFolderFromPath,
    ''' GetFolderFromEntryIDStoreID and subGetMailbox read it directly, so one of those setup
    ''' routines must have run before them.
    ''' </summary>
    Public ounCurrNameSpace As Outlook.NameSpace

    ''' <summary>
    ''' Mailbox display name, filled by subGetMailbox. When that route leaves it empty,
    ''' subGetADUserProps fills it from the USERNAME environment variable; funcMailboxName returns
    ''' it.
    ''' </summary>
    Public strUserName As String
    Public strUserEmail As String

#End Region

    Public Const RECURRINGINST As String = "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}"
    Public Const strFieldtag As String = """http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}"
    ''' <summary>
    ''' Permission text appended to the failure messages of subFixLongProperty and
    ''' subGetRootCurrent.
    ''' </summary>
    Public Const CONST_CHECK_PERMISSION As String = "Not adequate permission over the folder/items!"
    Public Const CONST_OUTLOOK2003_NEEDED As String = "Microsoft Outlook 2003 or later required to use this application!"

#Region "Save/Fetch User Defined Values"

    ''' <summary>
    ''' Finds or creates a user property on a late-bound item and writes varValue coerced to
    ''' intDataType. Only Boolean, String, Integer, Long and Date are handled; for any other type no
    ''' property is added and nothing is written. blnAddToFolderFields is passed to
    ''' UserProperties.Add, so it matters only when the property is created here.
    ''' </summary>
    Public Sub subSetUserDefinedFieldValue(ByRef ouiItem As Object, ByVal strPropName As String, ByVal varValue As Object, _
                                Optional ByVal intDataType As VariantType = VariantType.String, _
                                Optional ByVal blnIgnoreErrors As Boolean = False, Optional ByVal blnAddToFolderFields As Boolean = False)

        Dim oudField As Outlook.UserProperty = Nothing

        ' A Nothing item skips everything, and the routine returns without a message.
        If Not (ouiItem Is Nothing) Then
            ' With errors resumed, a failed Find leaves oudField Nothing and falls through to the
            ' add step. Only the single error number tested below counts as an item conflict: it
            ' is shown to the user and ends the call without writing.
            On Error Resume Next
            oudField = ouiItem.UserProperties.Find(strPropName)
            If Err.Number = -2147352567 Then
                MsgBox("There is a conflict with this Outlook item '" & ouiItem.Subject & "'." & vbCrLf & _
                    "You would need to resolve this conflict, by opening it, and choosing a version of the item to retain!", _
                    MsgBoxStyle.Information, "Team KnowledgeBase Helper")
                Exit Sub
            End If
            ' Clearing here keeps an earlier Find error from being read as a failure of the
            ' conversions below.
            Err.Clear()

            'Field Does not Exists. Add it.
            If oudField Is Nothing Then
                ' Each value type maps to one Outlook property type: Boolean to yes/no, String to
                ' text, Integer and Long both to number, and Date to date-time.
                Select Case intDataType
                    Case VariantType.Boolean
                        oudField = ouiItem.UserProperties.Add(strPropName, Outlook.OlUserPropertyType.olYesNo, blnAddToFolderFields)
                    Case VariantType.String
                        oudField = ouiItem.UserProperties.Add(strPropName, Outlook.OlUserPropertyType.olText, blnAddToFolderFields)
                    Case VariantType.Integer, VariantType.Long
                        oudField = ouiItem.UserProperties.Add(strPropName, Outlook.OlUserPropertyType.olNumber, blnAddToFolderFields)
                    Case VariantType.Date
                        oudField = ouiItem.UserProperties.Add(strPropName, Outlook.OlUserPropertyType.olDateTime, blnAddToFolderFields)
                End Select
            End If

            ' If both Find and Add left no property, the value is dropped without any message.
            If Not oudField Is Nothing Then
                Select Case intDataType
                    Case VariantType.Boolean
                        ' When varValue cannot convert to Boolean, for example the text "abc", the
                        ' property is set to an empty string instead.
                        On Error Resume Next
                        oudField.Value = CBool(varValue)
                        If Err.Number <> 0 Then oudField.Value = ""
                    Case VariantType.String
                        oudField.Value = CStr(varValue)
                    Case VariantType.Integer, VariantType.Long
                        ' Non-numeric input such as "" or "n/a" is stored as 0 rather than
                        ' raising.
                        If IsNumeric(varValue) Then
                            oudField.Value = varValue
                        Else
                            oudField.Value = 0
                        End If
                    Case VariantType.Date
                        ' Values that IsDate rejects are replaced with the fixed date text
                        ' "1/1/4501" before being written.
                        If IsDate(varValue) Then
                            oudField.Value = CDate(varValue)
                        Else
                            oudField.Value = "1/1/4501"
                        End If
                End Select
            End If
        End If
        ' Only the property reference is released; the item itself stays owned by the caller.
        oudField = Nothing
        Exit Sub

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SetUDFV")
    End Sub

    ''' <summary>
    ''' Reads a user property by name and returns it converted to intDataType. It falls back to
    ''' varDefaultValue or a type default when the property is missing or its value is unusable. All
    ''' errors are resumed, so a Nothing item behaves like an item without the property.
    ''' </summary>
    Public Function funcGetUserDefinedFieldValue(ByVal ouiItem As Object, ByVal strPropName As String, _
                            ByVal intDataType As Microsoft.VisualBasic.VariantType, _
                            Optional ByVal varDefaultValue As Object = "") As Object

        Dim dtDefaultDate As Date
        Dim varTemp As Object
        Dim oudField As Outlook.UserProperty = Nothing

        On Error Resume Next

        ' Find returns Nothing for an absent property, and the Else branch then builds the result
        ' from the default alone.
        oudField = ouiItem.UserProperties.Find(strPropName)

        If Not oudField Is Nothing Then
            Select Case intDataType
                Case VariantType.Boolean
                    varTemp = CBool(oudField.Value)
                Case VariantType.String
                    ' The caller's default replaces only an empty stored string, and only when
                    ' that default is itself non-empty. For example, stored "" with default "N/A"
                    ' returns "N/A", and stored "x" returns "x".
                    If CStr(varDefaultValue) <> "" And CStr(oudField.Value) = "" Then
                        varTemp = CStr(varDefaultValue)
                    Else
                        varTemp = CStr(oudField.Value)
                    End If
                Case VariantType.Integer, VariantType.Long
                    If IsNumeric(oudField.Value) Then
                        varTemp = oudField.Value
                    Else
                        varTemp = 0
                    End If
                Case VariantType.Date
                    If IsDate(oudField.Value) Then
                        varTemp = CDate(oudField.Value)
                    Else
                        ' dtDefaultDate is never assigned, so a stored value that is not a date
                        ' yields the Date type's default value.
                        varTemp = dtDefaultDate
                    End If
                ' Currency is read as a Double, and a DBNull value gives 0. A failed conversion
                ' leaves varTemp unset, so Nothing is returned.
                Case VariantType.Currency
                    If IsDBNull(oudField.Value) Then
                        varTemp = 0
                    Else
                        On Error Resume Next
                        varTemp = CDbl(oudField.Value)
                        Err.Clear()
                    End If
            End Select
        Else
            Select Case intDataType
                Case VariantType.Boolean
                    ' A non-numeric Boolean default, such as the standard "", matches no branch,
                    ' and the function returns Nothing.
                    If IsNumeric(varDefaultValue) Then
                        varTemp = CBool(varDefaultValue)
                    End If
                Case VariantType.String
                    If CStr(varDefaultValue) <> "" Then
                        varTemp = CStr(varDefaultValue)
                    Else
                        varTemp = ""
                    End If
                ' Only Integer is listed here, so a Long request for a missing property matches no
                ' case and returns Nothing. For Integer, the result is 0 or CInt of the default:
                ' default "7" gives 7 and "abc" gives 0.
                Case VariantType.Integer
                    If IsNumeric(varDefaultValue) Then
                        If CInt(varDefaultValue) = 0 Then
                            varTemp = 0
                        Else
                            varTemp = CInt(varDefaultValue)
                        End If
                    Else
                        varTemp = 0
                    End If
                Case VariantType.Date
                    varTemp = dtDefaultDate
                Case VariantType.Currency
                    varTemp = 0
            End Select
        End If

        oudField = Nothing
        funcGetUserDefinedFieldValue = varTemp
        Exit Function

L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetUDFV")
    End Function

    ''' <summary>
    ''' Stores a long string as a series of text properties named strBaseName plus a block index,
    ''' each holding up to 1000 characters. It then adds a number property strBaseName &amp; "Count"
    ''' holding the highest block index written.
    ''' </summary>
    Public Function subFixLongProperty(ByVal ouiItem As Object, ByVal strToSave As String, _
                  ByVal strBaseName As String, Optional ByVal blnIgnoreErrors As Boolean = False)

        Dim lngNumberOfCharBlocks As Integer
        Dim lngCurrBlock As Long
        Dim cudfCurr As Outlook.UserProperty

        On Error GoTo L1
        ' Len/1000 is a Double converted to Integer with banker's rounding. For example, 2500
        ' characters give 2.5, which rounds to 2, so blocks 0, 1 and 2 hold 1000, 1000 and 500
        ' characters and Count stores 2. Rounding never goes below the number of full blocks, so
        ' the loop covers the whole string. An empty string still writes one empty block 0 and
        ' Count 0.
        lngNumberOfCharBlocks = Len(strToSave) / 1000

        For lngCurrBlock = 0 To lngNumberOfCharBlocks
            cudfCurr = ouiItem.UserProperties.Add(strBaseName & CStr(lngCurrBlock), Outlook.OlUserPropertyType.olText)
            ' Mid past the end of the string returns "", so a rounded-up count leaves the last
            ' block empty. For example, 1600 characters give 1.6, which rounds to 2, and block 2
            ' holds "".
            cudfCurr.Value = Mid(strToSave, (lngCurrBlock * 1000) + 1, 1000)
        Next

        'Always write the number of properties fixed
        cudfCurr = ouiItem.UserProperties.Add(strBaseName & "Count", Outlook.OlUserPropertyType.olNumber)
        cudfCurr.Value = lngNumberOfCharBlocks

L0:
        cudfCurr = Nothing
        Exit Function

' Any failure in the loop or the count write lands here. The message is suppressed when
' blnIgnoreErrors is True, and the routine then exits through L0 after releasing the property.
L1:
        If blnIgnoreErrors = False Then
            MsgBox("Error saving " & strBaseName & " " & CONST_CHECK_PERMISSION, MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
        End If
        Resume L0

    End Function

#End Region

    ''' <summary>
    ''' Attaches to a running Outlook or starts one, and ends the program through subEnd when none
    ''' is available or its major version is below 10. It then stores the MAPI namespace and makes
    ''' sure an explorer window exists; olDefaultFolder chooses the folder for a newly created
    ''' explorer.
    ''' </summary>
    Public Sub subGetOutlook(Optional ByVal olDefaultFolder As Outlook.OlDefaultFolders = Outlook.OlDefaultFolders.olFolderInbox)

        On Error Resume Next

        If oua Is Nothing Then
            ' Each attempt below runs only if the previous one left oua Nothing. Errors are
            ' resumed, so a failed GetObject or CreateObject moves on to the next ProgID, ending
            ' with the version-independent one.
            oua = CType(GetObject(, "Outlook.Application"), Outlook.Application)
            If oua Is Nothing Then
                oua = New Outlook.ApplicationClass
                If oua Is Nothing Then
                    oua = CreateObject("Outlook.Application.14", "")
                    If oua Is Nothing Then
                        oua = CreateObject("Outlook.Application.12", "")
                        If oua Is Nothing Then
                            oua = CreateObject("Outlook.Application.11", "")
                            If oua Is Nothing Then
                                oua = CreateObject("Outlook.Application.10", "")
                                If oua Is Nothing Then
                                    oua = CreateObject("Outlook.Application.9", "")
                                    If oua Is Nothing Then
                                        oua = CreateObject("Outlook.Application", "")
                                        If oua Is Nothing Then
                                            MsgBox("Error trying to start Outlook!")
                                            Call subEnd()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' When every attempt failed, the message shows whatever error is still in Err, along
            ' with Erl. The version check after it goes through OutlookVersion, which caches the
            ' major number read from oua.Version.
            If oua Is Nothing Then
                MsgBox("Microsoft Outlook 2003 or later required to use this application!" & vbCrLf & _
                CStr(Err.Number) & " " & Err.Description & vbCrLf & Erl, MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
                Call subEnd()
            ElseIf OutlookVersion() < 10 Then
                MsgBox("Microsoft Outlook 2003 or later required to use this application!" & vbCrLf & OutlookVersion(), MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
                Call subEnd()
            End If
        End If
        ' The namespace is refreshed on every call, even when oua already existed, so
        ' ounCurrNameSpace follows the current Outlook instance.
        If Not oua Is Nothing Then
            ounCurrNameSpace = oua.GetNamespace("MAPI")
        End If
        ' An Outlook with no explorer gets one on the chosen default folder, and the first
        ' explorer is activated so later calls through ActiveExplorer have a window. If oua is
        ' still Nothing here, these calls raise errors that Resume Next passes over.
        If oua.ActiveExplorer Is Nothing Then
            If oua.Explorers.Count = 0 Then
                oua.Explorers.Add(ounCurrNameSpace.GetDefaultFolder(olDefaultFolder))
            End If
            oua.Explorers(1).Activate()
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Sets two folder properties, identified by the numeric tags below, to strMSGCLASSS and
    ''' strFormName and then saves the folder. The work goes through a MAPI.Session object created
    ''' via oua.CreateObject. It returns True only if no error was raised at any point, the logon
    ''' included; otherwise Err is cleared and False is returned.
    ''' </summary>
    Public Function fncSetDefaultFolderMsgClass(ByVal oufCurrFolder As Object, ByVal strMSGCLASSS As Object, ByVal strFormName As Object)

        Dim fldCurrFolder As Object, fldProps As Object, fldField As Object, Session As Object
        On Error Resume Next

        Session = oua.CreateObject("MAPI.Session")
        ' Logon is given an empty profile and password with both flags False, and its outcome is
        ' judged by Err.Number right after.
        Call Session.Logon("", "", False, False)

        If Err.Number = 0 Then
            ' The session folder is located by the Outlook folder's EntryID and StoreID, so
            ' oufCurrFolder must expose both properties.
            fldCurrFolder = Session.GetFolder(oufCurrFolder.EntryID, oufCurrFolder.StoreID)
            fldProps = fldCurrFolder.Fields
            fldField = fldProps.Add(&H36E5001E, strMSGCLASSS)
            fldField = fldProps.Add(&H36E6001E, strFormName)
            Call fldCurrFolder.Update(True, True)
        End If

        fldProps = Nothing
        fldField = Nothing
        fldCurrFolder = Nothing
        Session = Nothing

        If Err.Number <> 0 Then
            fncSetDefaultFolderMsgClass = False
            Err.Clear()
        Else
            fncSetDefaultFolderMsgClass = True
        End If

        fldCurrFolder = Nothing
        fldProps = Nothing
        fldField = Nothing
        fldField = Nothing

    End Function

    ''' <summary>
    ''' Builds a full path string for oufFolder by climbing its Parent chain. oun supplies the
    ''' top-level folder names that mark where the climb stops.
    ''' </summary>
    Public Function funcGetFullFolderPath(ByRef oufFolder As Outlook.MAPIFolder, ByVal oun As Outlook.NameSpace)
        Dim varParent As Outlook.MAPIFolder
        Dim varRoot As String
        Dim varStoresList As Object
        Dim blnFoundRoot As Boolean
        Dim strTemp As String
        Dim oufSub As Outlook.MAPIFolder
        Dim strStoresList As String = ""

        On Error Resume Next
        strTemp = oufFolder.Name

        'Create semi column separated list of all the ROOT folder names
        For Each oufSub In oun.Folders
            ' Every name is followed by ";", so Split below yields one trailing empty element. For
            ' example, top folders A and B give "A;B;" and the array A, B, "".
            strStoresList = strStoresList & oufSub.Name & ";"
        Next oufSub

        varStoresList = Split(strStoresList, ";")

        varParent = oufFolder
        ' Walks up through Parent until a name equals a top-level folder name, and builds
        ' "\\Store1\Inbox\KB". This is the same form that funcFolderFromPath accepts. Matching is
        ' by name only, so a nested folder named like a store ends the walk there. A folder whose
        ' parent is no folder (a store root not among the top folders) ends it too.
        While Not blnFoundRoot
            varParent = varParent.Parent
            varRoot = varParent.Name
            ' Reset on each pass so that only a match for the current parent ends the loop.
            blnFoundRoot = False
            For Each varStore As Object In varStoresList
                If varStore = varRoot Then
                    blnFoundRoot = True
                End If
            Next
            If Not TypeOf varParent.Parent Is Outlook.MAPIFolder Then blnFoundRoot = True

            If Not blnFoundRoot Then
                ' Intermediate names are prepended with a single backslash, and only the final
                ' root name gets the leading double backslash.
                strTemp = varRoot & "\" & strTemp
            Else
                strTemp = "\\" & varRoot & "\" & strTemp
            End If
        End While
        funcGetFullFolderPath = strTemp
        varParent = Nothing
    End Function

    ''' <summary>
    ''' Resolves a folder by EntryID and StoreID through ounCurrNameSpace. Only when that yields
    ''' Nothing does it fall back to funcFolderFromPath with strFolderPath. It returns Nothing if
    ''' both fail or no path is given.
    ''' </summary>
    Public Function GetFolderFromEntryIDStoreID(ByVal EntryID As String, ByVal StoreID As String, Optional ByVal strFolderPath As String = "") As Outlook.MAPIFolder
        On Error GoTo L0

        Dim toReturn As Outlook.MAPIFolder = Nothing
        ' This Resume Next replaces the GoTo above, so a GetFolderFromID error is cleared and
        ' treated as a missing folder instead of reaching L0.
        On Error Resume Next
        toReturn = ounCurrNameSpace.GetFolderFromID(EntryID, StoreID)
        Err.Clear()
        If toReturn Is Nothing Then
            If strFolderPath <> "" Then
                toReturn = funcFolderFromPath(strFolderPath)
            End If
        End If
        GetFolderFromEntryIDStoreID = toReturn
        Exit Function

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetFolderFromEntryIDStoreID")
    End Function

    ''' <summary>
    ''' Turns a path string back into a folder. A path containing a backslash must have the
    ''' "\\store\folder\sub" shape, where Split gives "", "", store, folder, sub. Index 2 names the
    ''' top-level folder, and indexes 3 onward are walked as subfolders. Text without a backslash is
    ''' treated as a recipient name and opens that user's shared Inbox.
    ''' </summary>
    Public Function funcFolderFromPath(ByVal strPath As String, Optional ByVal blnReportError As Boolean = False) As Outlook.MAPIFolder
        Dim varFolders As Object
        Dim oufCurrFolder As Outlook.MAPIFolder
        Dim oudRecip As Outlook.Recipient
        Dim intCountr As Integer

        On Error GoTo L1
        If Trim(strPath) <> "" Then
            ' For example, "\\Store\Inbox\KB" splits into five parts with UBound 4. "Store\Inbox"
            ' has UBound 1 and no index 2, so the error jumps to L1 and Nothing is returned.
            varFolders = Split(strPath, "\")
            If UBound(varFolders) > 0 Then
                oufCurrFolder = ounCurrNameSpace.Folders(varFolders(2))
                For intCountr = 3 To UBound(varFolders)
                    oufCurrFolder = oufCurrFolder.Folders(CStr(varFolders(intCountr)))
                Next
            Else
                oudRecip = ounCurrNameSpace.CreateRecipient(varFolders(0))
                oufCurrFolder = ounCurrNameSpace.GetSharedDefaultFolder(oudRecip, Outlook.OlDefaultFolders.olFolderInbox)
            End If
            ' The message appears only for a lookup that returns Nothing without raising. Raised
            ' errors go to L1 and return Nothing without a message.
            If Not oufCurrFolder Is Nothing Then
                funcFolderFromPath = oufCurrFolder
            Else
                If blnReportError = True Then
                    MsgBox("Cannot access the specified path!" & vbCrLf & _
                    "Please make sure it exists and you have the appropriate permission!", MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
                End If
            End If
        End If
L0:
        ' Clearing the locals does not affect the return value, which already holds its own
        ' reference to the folder.
        oufCurrFolder = Nothing
        oudRecip = Nothing
        Exit Function
L1:
        funcFolderFromPath = Nothing
        Resume L0

    End Function

    ''' <summary>
    ''' Returns the mailbox display name. It comes first from the calendar's store name via
    ''' subGetMailbox, and from the Windows user name when that leaves strUserName empty.
    ''' </summary>
    Public Function funcMailboxName() As String
        On Error Resume Next
        'Get the Mailbox Name
        Call subGetMailbox()

        If strUserName = "" Then
            'Try Alternative route
            Call subGetADUserProps()
        End If
        funcMailboxName = strUserName

        Err.Clear()
    End Function

    ''' <summary>
    ''' Reads USERDOMAIN and USERNAME through a WScript.Shell object obtained from fncCreateObject
    ''' and stores the user name in the shared strUserName. If the shell cannot be created,
    ''' strUserName is left as it was.
    ''' </summary>
    Public Sub subGetADUserProps()
        On Error Resume Next
        Dim strDomain As String
        Dim objNet As Object
        Dim objShell As Object

        objShell = fncCreateObject("Wscript.Shell")
        If Not objShell Is Nothing Then
            strDomain = objShell.ExpandEnvironmentStrings("%USERDOMAIN%")
            strUserName = objShell.ExpandEnvironmentStrings("%USERNAME%")
        End If

        objNet = Nothing
        objShell = Nothing
    End Sub

    ''' <summary>
    ''' Does the same environment lookup as subGetADUserProps but returns the user name without
    ''' touching strUserName. It gives Nothing when the shell cannot be created.
    ''' </summary>
    Public Function GetADUserName() As String
        Dim objShell As Object

        On Error Resume Next
        objShell = fncCreateObject("Wscript.Shell")
        If Not objShell Is Nothing Then
            GetADUserName = objShell.ExpandEnvironmentStrings("%USERNAME%")
        End If

        objShell = Nothing
    End Function

    ''' <summary>
    ''' Derives the user's name from the name of the store that holds the default Calendar, starting
    ''' Outlook first if oua is empty.
    ''' </summary>
    Public Sub subGetMailbox()
        On Error GoTo L0
        Dim intFoundAt As Integer
        Dim strFolderName As String

        If oua Is Nothing Then
            Call subGetOutlook()
            If oua Is Nothing Then
                Call subEnd()
            End If
        End If
        strFolderName = CStr(ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar).Parent.Name)
        ' InStr returns 0 when " - " is absent, which makes intFoundAt 3 and fails the test below.
        ' For "Store - Sales", InStr gives 6, intFoundAt becomes 9, and Mid returns "Sales".
        intFoundAt = InStr(1, strFolderName, " - ", vbTextCompare) + 3

        ' A name containing a comma is used whole. A name with neither separator leaves
        ' strUserName unchanged, which lets funcMailboxName fall back.
        If intFoundAt > 3 Then
            'Exchange Account in use
            strUserName = Trim(Mid(strFolderName, intFoundAt))
        ElseIf InStr(1, strFolderName, ",", vbBinaryCompare) > 0 Then
            'Email Account in use
            strUserName = strFolderName
        End If
        Exit Sub

L0:
        ' Error 91, an unset object reference such as a missing namespace, ends the routine
        ' without a message; any other error goes to the global handler.
        If Err.Number = 91 Then
            Err.Clear()
            Exit Sub
        Else
            Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "subGetMailbox")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Drops the module's references to the folder, namespace and application so the next
    ''' subGetOutlook call attaches again. No call here closes Outlook itself.
    ''' </summary>
    Public Sub subKillOutlookObjects()
        On Error Resume Next
        oufApplicationFolder = Nothing
        ounCurrNameSpace = Nothing
        oua = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Cached major version of Outlook. The value 0 means it has not been read yet, which is what
    ''' the "= Nothing" test checks for an Integer.
    ''' </summary>
    Private intOutlookVersion As Integer
    Public Function OutlookVersion() As Integer
        'Returns integer value 11 for Outlook 11.0
        On Error GoTo L0

        If intOutlookVersion = Nothing Then
            If oua Is Nothing Then
                subGetOutlook()
            End If
            ' oua.Version is a dotted string, and only its first component is kept.
            intOutlookVersion = fncGetVersion(oua.Version)
        End If
        OutlookVersion = intOutlookVersion

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetOVersion")
    End Function

    ''' <summary>
    ''' Returns the number before the first dot; for example, "12.5" gives 12. A string without a
    ''' dot makes Left receive -1 and raise, which the caller's handler receives.
    ''' </summary>
    Private Function fncGetVersion(ByVal strVersion As String) As Integer
        Dim intFoundAt As Integer
        intFoundAt = InStr(1, strVersion, ".")
        strVersion = Left(strVersion, intFoundAt - 1)
        fncGetVersion = CInt(strVersion)
    End Function

    ''' <summary>
    ''' Brings Outlook to the front, shows the namespace's folder picker, then returns focus to
    ''' frmToReactiveate by its Text caption. It returns Nothing when the user cancels or any step
    ''' fails.
    ''' </summary>
    Public Function funcPickOutlookFolder(ByRef frmToReactiveate As Object _
                            ) As Outlook.MAPIFolder
        Dim oufSelected As Outlook.MAPIFolder

        On Error Resume Next

        If oua Is Nothing Then
            Call subGetOutlook()
        End If
        oua.ActiveExplorer.Activate()
        ' AppActivate finds the window by its caption, so Outlook's active window title is read at
        ' this moment.
        AppActivate(oua.ActiveWindow.caption)


        oufSelected = ounCurrNameSpace.PickFolder()
        If Not frmToReactiveate Is Nothing Then
            AppActivate(frmToReactiveate.Text)
            frmToReactiveate.Focus()
        End If

        Err.Clear()
        If Not oufSelected Is Nothing Then
            funcPickOutlookFolder = oufSelected
        End If


    End Function

    Public Function fncFindDomain(ByVal strEmail As String) As String
        Dim intFoundAt As Integer
        intFoundAt = InStr(1, strEmail, "@")
        If intFoundAt > 0 Then
            fncFindDomain = Mid(strEmail, intFoundAt + 1)
        End If
    End Function

    ''' <summary>
    ''' Reads Err.Description at call time, so it must be called before the error is cleared.
    ''' </summary>
    Public Function fncFormsCacheError() As String
        fncFormsCacheError = "Error with Outlook form cache!" & vbCrLf & vbCrLf & Err.Description
    End Function

    ''' <summary>
    ''' Ensures that Outlook, the namespace and an explorer showing a folder exist. When there is no
    ''' explorer, or the active one has no current folder, a new explorer opens on intDefaultfolder
    ''' and is displayed.
    ''' </summary>
    Public Sub subGetRootCurrent(Optional ByVal intDefaultfolder As Outlook.OlDefaultFolders = Outlook.OlDefaultFolders.olFolderCalendar)
        Dim oufCurrFolder As Outlook.MAPIFolder
        Dim oefCurrExplorer As Outlook.Explorer

        On Error Resume Next
        If oua Is Nothing Then
            Call subGetOutlook()
        End If
        If ounCurrNameSpace Is Nothing Then
            ounCurrNameSpace = oua.GetNamespace("MAPI")
        End If

        If oua.Explorers.Count = 0 Or oua.ActiveExplorer.CurrentFolder Is Nothing Then
            oufCurrFolder = ounCurrNameSpace.GetDefaultFolder(intDefaultfolder)
            oefCurrExplorer = oua.Explorers.Add(oufCurrFolder)
            oefCurrExplorer.Display()
        End If

        ' Any error raised in the steps above is still in Err here, so one message covers a
        ' failure anywhere in the setup.
        If Err.Number <> 0 Then
            MsgBox("Can't access Outlook API!" & vbCrLf & _
            CONST_CHECK_PERMISSION, MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
        End If

        'Release resources
        oufCurrFolder = Nothing
        oefCurrExplorer = Nothing
    End Sub

    ''' <summary>
    ''' Applies the same split test as funcFolderFromPath. Any backslash means a folder path
    ''' ("Folder"), none means a mailbox name ("MailBox"), and blank input gives "".
    ''' </summary>
    Public Function fncFolderFromPathType(ByVal strPath As String) As String
        Dim varFolders As Object
        On Error GoTo L1
        If Trim(strPath) <> "" Then
            varFolders = Split(strPath, "\")
            If UBound(varFolders) > 0 Then
                fncFolderFromPathType = "Folder"
            Else
                fncFolderFromPathType = "MailBox"
            End If
        Else
            fncFolderFromPathType = ""
        End If
L0:
        Exit Function
L1:
        fncFolderFromPathType = ""
        Resume L0
    End Function

    ''' <summary>
    ''' Set once the command has run, so later calls for any inspector skip it for the rest of the
    ''' process.
    ''' </summary>
    Private blnDisableCCBCCExecuted As Boolean

    ''' <summary>
    ''' Finds the inspector's command bar control by its ID and executes it at most once per
    ''' process. It runs only when the control exists and is enabled.
    ''' </summary>
    Public Sub DisableCCBCC(ByRef ouiCurrInspector As Object)
        'Hide the Display/Address List/CC/BCC fields
        Dim ocmToExecute As Object

        On Error Resume Next
        If Not blnDisableCCBCCExecuted Then
            ocmToExecute = ouiCurrInspector.CommandBars.FindControl(, 1751)
            Err.Clear()
            If Not ocmToExecute Is Nothing Then
                If ocmToExecute.Enabled = True Then
                    blnDisableCCBCCExecuted = True
                    ocmToExecute.Execute()
                End If
            End If
        End If

        ocmToExecute = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Creates a COM object by ProgID in this process first. If that fails and Outlook is attached,
    ''' it tries through oua.CreateObject. It returns Nothing when both fail, with Err cleared.
    ''' </summary>
    Public Function fncCreateObject(ByVal strClass As String) As Object
        On Error Resume Next

        Dim oTemp As Object = CreateObject(strClass)

        Err.Clear()

        If oTemp Is Nothing Then
            If Not oua Is Nothing Then
                On Error Resume Next
                oTemp = oua.CreateObject(strClass)
                Err.Clear()
            End If
        End If
        If Not oTemp Is Nothing Then
            fncCreateObject = oTemp
        Else
            fncCreateObject = Nothing
        End If
        Err.Clear()
    End Function

#Region "Outlook Categories"
    ''' <summary>
    ''' Maps an Outlook category colour value to a display name. olCategoryColorNone and 0 give "No
    ''' color assigned.", and any unlisted value gives "".
    ''' </summary>
    Public Function GetOutlookCategoryColorName(ByVal ColorIndex As Integer) As String

        Dim strColorName As String = ""
        On Error GoTo L0

        Select Case ColorIndex
            Case Outlook.OlCategoryColor.olCategoryColorRed
                strColorName = "Red"
            Case Outlook.OlCategoryColor.olCategoryColorOrange
                strColorName = "Orange"
            Case Outlook.OlCategoryColor.olCategoryColorPeach
                strColorName = "Peach"
            Case Outlook.OlCategoryColor.olCategoryColorYellow
                strColorName = "Yellow"
            Case Outlook.OlCategoryColor.olCategoryColorGreen
                strColorName = "Green"
            Case Outlook.OlCategoryColor.olCategoryColorTeal
                strColorName = "Teal"
            Case Outlook.OlCategoryColor.olCategoryColorOlive
                strColorName = "Olive"
            Case Outlook.OlCategoryColor.olCategoryColorBlue
                strColorName = "Blue"
            Case Outlook.OlCategoryColor.olCategoryColorPurple
                strColorName = "Purple"
            Case Outlook.OlCategoryColor.olCategoryColorMaroon
                strColorName = "Maroon"
            Case Outlook.OlCategoryColor.olCategoryColorSteel
                strColorName = "Steel"
            Case Outlook.OlCategoryColor.olCategoryColorDarkSteel
                strColorName = "Dark Steel"
            Case Outlook.OlCategoryColor.olCategoryColorGray
                strColorName = "Gray"
            Case Outlook.OlCategoryColor.olCategoryColorDarkGray
                strColorName = "Dark Gray"
            Case Outlook.OlCategoryColor.olCategoryColorBlack
                strColorName = "Black"
            Case Outlook.OlCategoryColor.olCategoryColorDarkRed
                strColorName = "Dark Red"
            Case Outlook.OlCategoryColor.olCategoryColorDarkOrange
                strColorName = "Dark Orange"
            Case Outlook.OlCategoryColor.olCategoryColorDarkPeach
                strColorName = "Dark Peach"
            Case Outlook.OlCategoryColor.olCategoryColorDarkYellow
                strColorName = "Dark Yellow"
            Case Outlook.OlCategoryColor.olCategoryColorDarkGreen
                strColorName = "Dark Green"
            Case Outlook.OlCategoryColor.olCategoryColorDarkTeal
                strColorName = "Dark Teal"
            Case Outlook.OlCategoryColor.olCategoryColorDarkOlive
                strColorName = "Dark Olive"
            Case Outlook.OlCategoryColor.olCategoryColorDarkBlue
                strColorName = "Dark Blue"
            Case Outlook.OlCategoryColor.olCategoryColorDarkPurple
                strColorName = "Dark Purple"
            Case Outlook.OlCategoryColor.olCategoryColorDarkMaroon
                strColorName = "Dark Maroon"
            Case Outlook.OlCategoryColor.olCategoryColorNone, 0
                strColorName = "No color assigned."
        End Select

        GetOutlookCategoryColorName = strColorName

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetOutlookCategoryColorName")

    End Function

    ''' <summary>
    ''' Maps the same colour values to System.Drawing colours through ColorTranslator.FromOle.
    ''' </summary>
    Public Function GetOleColorFromColorIndex(ByVal intColorIndex As Integer) As System.Drawing.Color
        Dim Color As System.Drawing.Color
        On Error GoTo L0

        ' Starting from Nothing gives the Color structure's default for any value that no case
        ' matches.
        Color = Nothing

        Select Case intColorIndex
            Case Outlook.OlCategoryColor.olCategoryColorNone, 0
                Color = Drawing.ColorTranslator.FromOle(15060675)
            Case Outlook.OlCategoryColor.olCategoryColorRed
                Color = Drawing.ColorTranslator.FromOle(6972388)
            Case Outlook.OlCategoryColor.olCategoryColorOrange
                Color = Drawing.ColorTranslator.FromOle(5543156)
            Case Outlook.OlCategoryColor.olCategoryColorPeach
                Color = Drawing.ColorTranslator.FromOle(5032703)
            Case Outlook.OlCategoryColor.olCategoryColorYellow
                Color = Drawing.ColorTranslator.FromOle(5569023)
            Case Outlook.OlCategoryColor.olCategoryColorGreen
                Color = Drawing.ColorTranslator.FromOle(8049027)
            Case Outlook.OlCategoryColor.olCategoryColorTeal
                Color = Drawing.ColorTranslator.FromOle(11915899)
            Case Outlook.OlCategoryColor.olCategoryColorOlive
                Color = Drawing.ColorTranslator.FromOle(9093552)
            Case Outlook.OlCategoryColor.olCategoryColorBlue
                Color = Drawing.ColorTranslator.FromOle(14261106)
            Case Outlook.OlCategoryColor.olCategoryColorPurple
                Color = Drawing.ColorTranslator.FromOle(13727890)
            Case Outlook.OlCategoryColor.olCategoryColorMaroon
                Color = Drawing.ColorTranslator.FromOle(10650307)
            Case Outlook.OlCategoryColor.olCategoryColorSteel
                Color = Drawing.ColorTranslator.FromOle(14535876)
            Case Outlook.OlCategoryColor.olCategoryColorDarkSteel
                Color = Drawing.ColorTranslator.FromOle(7689799)
            Case Outlook.OlCategoryColor.olCategoryColorGray
                Color = Drawing.ColorTranslator.FromOle(10855845)
            Case Outlook.OlCategoryColor.olCategoryColorDarkGray
                Color = Drawing.ColorTranslator.FromOle(5197647)
            Case Outlook.OlCategoryColor.olCategoryColorBlack
                Color = Drawing.ColorTranslator.FromOle(0)
            Case Outlook.OlCategoryColor.olCategoryColorDarkRed
                Color = Drawing.ColorTranslator.FromOle(2366888)
            Case Outlook.OlCategoryColor.olCategoryColorDarkOrange
                Color = Drawing.ColorTranslator.FromOle(871852)
            Case Outlook.OlCategoryColor.olCategoryColorDarkPeach
                Color = Drawing.ColorTranslator.FromOle(96424)
            Case Outlook.OlCategoryColor.olCategoryColorDarkYellow
                Color = Drawing.ColorTranslator.FromOle(102805)
            Case Outlook.OlCategoryColor.olCategoryColorDarkGreen
                Color = Drawing.ColorTranslator.FromOle(2782772)
            Case Outlook.OlCategoryColor.olCategoryColorDarkTeal
                Color = Drawing.ColorTranslator.FromOle(6388013)
            Case Outlook.OlCategoryColor.olCategoryColorDarkOlive
                Color = Drawing.ColorTranslator.FromOle(3696988)
            Case Outlook.OlCategoryColor.olCategoryColorDarkBlue
                Color = Drawing.ColorTranslator.FromOle(9326634)
            Case Outlook.OlCategoryColor.olCategoryColorDarkPurple
                Color = Drawing.ColorTranslator.FromOle(9253198)
            Case Outlook.OlCategoryColor.olCategoryColorDarkMaroon
                Color = Drawing.ColorTranslator.FromOle(6108800)
        End Select

        GetOleColorFromColorIndex = Color
        Exit Function

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetOleColorFromColorIndex")
    End Function

#End Region
#Region "Outlook Enumeration Names"

    ''' <summary>
    ''' Routes a field name, compared in lower case, to the matching enum-to-text helper below.
    ''' "status" is routed to the task status list, and an unknown field returns intValue converted
    ''' to a String.
    ''' </summary>
    Public Function GetEnumString(ByVal strField As String, ByVal intValue As Object) As String
        Select Case LCase(strField)
            Case "importance"
                GetEnumString = GetImportance(intValue)
            Case "flagstatus"
                GetEnumString = GetFlagStatus(intValue)
            Case "flagicon"
                GetEnumString = GetFlagIcon(intValue)
            Case "sensitivity"
                GetEnumString = GetSensitivity(intValue)
            Case "bodyformat"
                GetEnumString = GetBodyFormat(intValue)
            Case "busystatus"
                GetEnumString = GetBusyStatus(intValue)
            Case "downloadstate"
                GetEnumString = GetDownloadState(intValue)
            Case "status"
                GetEnumString = GetTaskStatus(intValue)
            Case "meetingstatus"
                GetEnumString = GetMeetingStatus(intValue)
            Case "netmeetingtype"
                GetEnumString = GetNetMeetingType(intValue)
            Case "gender"
                GetEnumString = GetContactGender(intValue)
            Case "selectedmailingaddress"
                GetEnumString = GetContactSelectedMailingAddress(intValue)
            Case "delegationstate"
                GetEnumString = GetDelegationState(intValue)
            Case "ownership"
                GetEnumString = GetOwnership(intValue)
            Case "responsestatus"
                GetEnumString = GetResponseStatus(intValue)
            Case "recurrencestate"
                GetEnumString = GetRecurrenceState(intValue)
            Case Else
                GetEnumString = intValue
        End Select
    End Function

    ''' <summary>
    ''' Any value other than 0 reads as "True".
    ''' </summary>
    Public Function GetBoolean(ByVal intValue As Object) As String
        Select Case intValue
            Case 0
                GetBoolean = "False"
            Case Else
                GetBoolean = "True"
        End Select
    End Function

    ''' <summary>
    ''' Only 1 and 2 have their own names; every other value, 0 included, reads as "Low".
    ''' </summary>
    Public Function GetImportance(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetImportance = "Normal"
            Case 2
                GetImportance = "High"
            Case Else
                GetImportance = "Low"
        End Select
    End Function

    ''' <summary>
    ''' Values other than 1 and 2 read as "None".
    ''' </summary>
    Public Function GetFlagStatus(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetFlagStatus = "Complete"
            Case 2
                GetFlagStatus = "Marked"
            Case Else
                GetFlagStatus = "None"
        End Select
    End Function

    ''' <summary>
    ''' Flag icons 1 to 6 map to colours; anything else, 0 included, reads as "None".
    ''' </summary>
    Public Function GetFlagIcon(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetFlagIcon = "Purple"
            Case 2
                GetFlagIcon = "Orange"
            Case 3
                GetFlagIcon = "Green"
            Case 4
                GetFlagIcon = "Yellow"
            Case 5
                GetFlagIcon = "Blue"
            Case 6
                GetFlagIcon = "Red"
            Case Else
                GetFlagIcon = "None"
        End Select
    End Function

    ''' <summary>
    ''' Values 1 to 3 have names; 0 and every other value read as "Normal".
    ''' </summary>
    Public Function GetSensitivity(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetSensitivity = "Personal"
            Case 2
                GetSensitivity = "Private"
            Case 3
                GetSensitivity = "Confidential"
            Case Else
                GetSensitivity = "Normal"
        End Select
    End Function

    Public Function GetBodyFormat(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetBodyFormat = "Plain"
            Case 2
                GetBodyFormat = "HTML"
            Case 3
                GetBodyFormat = "Rich Text"
            Case Else 'Case 0
                GetBodyFormat = "Unspecified"
        End Select
    End Function

    Public Function GetBusyStatus(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetBusyStatus = "Tentative"
            Case 2
                GetBusyStatus = "Busy"
            Case 3
                GetBusyStatus = "Out of Office"
            Case Else '0
                GetBusyStatus = "Free"
        End Select
    End Function

    Public Function GetDownloadState(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetDownloadState = "Full Item"
            Case Else '0
                GetDownloadState = "Header Only"
        End Select
    End Function

    Public Function GetTaskStatus(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetTaskStatus = "In Progress"
            Case 2
                GetTaskStatus = "Completed"
            Case 3
                GetTaskStatus = "Waiting"
            Case 4
                GetTaskStatus = "Deferred"
            Case Else '0
                GetTaskStatus = "Not Started"
        End Select
    End Function

    ''' <summary>
    ''' Only 1, 3 and 5 are named, so 2, 4 and any other value read as "Non-Meeting".
    ''' </summary>
    Public Function GetMeetingStatus(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetMeetingStatus = "Meeting"
            Case 3
                GetMeetingStatus = "Received"
            Case 5
                GetMeetingStatus = "Canceled"
            Case Else '0
                GetMeetingStatus = "Non-Meeting"
        End Select
    End Function

    Public Function GetNetMeetingType(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetNetMeetingType = "Net Show"
            Case 2
                GetNetMeetingType = "Exchange Conferencing"
            Case Else '0
                GetNetMeetingType = "Net Meeting"
        End Select
    End Function

    Public Function GetContactGender(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetContactGender = "Female"
            Case 2
                GetContactGender = "Male"
            Case Else '0
                GetContactGender = "Unspecified"
        End Select
    End Function

    Public Function GetContactSelectedMailingAddress(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetContactSelectedMailingAddress = "Home"
            Case 2
                GetContactSelectedMailingAddress = "Business"
            Case 3
                GetContactSelectedMailingAddress = "Other"
            Case Else '0
                GetContactSelectedMailingAddress = "None"
        End Select
    End Function

    Public Function GetDelegationState(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetDelegationState = "Delegation Unknown"
            Case 2
                GetDelegationState = "Delegation Accepted"
            Case 3
                GetDelegationState = "Delegation Declined"
            Case Else '0
                GetDelegationState = "Not Delegated"
        End Select
    End Function

    Public Function GetOwnership(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetOwnership = "Delegated Task"
            Case 2
                GetOwnership = "Own Task"
            Case Else '0
                GetOwnership = "New Task"
        End Select
    End Function

    Public Function GetResponseStatus(ByVal intValue As Object) As String
        Select Case intValue
            Case 1
                GetResponseStatus = "Organized"
            Case 2
                GetResponseStatus = "Tentative"
            Case 3
                GetResponseStatus = "Accepted"
            Case 4
                GetResponseStatus = "Declined"
            Case 5
                GetResponseStatus = "Not Responded"
            Case Else '0
                GetResponseStatus = "None"
        End Select
    End Function

    ''' <summary>
    ''' Unlike the other helpers, 0 has its own text here, so only values outside 0 to 3 read as
    ''' "None".
    ''' </summary>
    Public Function GetRecurrenceState(ByVal intValue As Object) As String
        Select Case intValue
            Case 2
                GetRecurrenceState = "Appointment Occurrence"
            Case 1
                GetRecurrenceState = "Appointment Master "
            Case 3
                GetRecurrenceState = "Appointment Exception"
            Case 0
                GetRecurrenceState = "Appointment Not Recurring"
            Case Else
                GetRecurrenceState = "None"
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Shows any late-bound form modally, discarding errors from ShowDialog.
    ''' </summary>
    Public Sub ShowFormModal(ByVal frmWindow As Object)
        On Error Resume Next
        frmWindow.ShowDialog()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' True for a recurring appointment whose state is anything but the master, meaning an
    ''' occurrence or an exception. Nothing, non-appointments and non-recurring items return False.
    ''' </summary>
    Public Function IsRecurrenceAppointmentOccurence(ByVal objItem As Object) As Boolean
        ' Check for recurring appointment occurence
        On Error GoTo L0
        If Not objItem Is Nothing Then
            If TypeOf objItem Is Outlook.AppointmentItem Then
                If objItem.IsRecurring = True Then
                    If objItem.RecurrenceState <> Outlook.OlRecurrenceState.olApptMaster Then
                        IsRecurrenceAppointmentOccurence = True
                    End If
                End If
            End If
        End If
        Exit Function

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "IsRecurrenceAppointmentOccurence")
    End Function

    Public Function GetRecurrenceAppointment(ByVal objRecurringAppointment As Outlook.AppointmentItem) As Object
        'Returns the AppointmentItem associated with the given appointment item,
        ' depending on object type:
        '   if AppointmentItem then
        '       if IsRecurring then
        '           if RecurrenceState is olApptMaster (master appointment)
        '               return Me
        '           else
        '               if RecurrencePattern.GetOccurrence(Me.Start) <> Nothing, return it
        '      * no occurence for appointment, return Nothing
        '   return Nothing (not an appointment).

        On Error GoTo L0
        Dim objRecurrenceParern As Outlook.RecurrencePattern
        Dim objOccurence As Object

        If Not objRecurringAppointment Is Nothing Then
            If objRecurringAppointment.IsRecurring = True Then
                If objRecurringAppointment.RecurrenceState = Outlook.OlRecurrenceState.olApptMaster Then
                    GetRecurrenceAppointment = objRecurringAppointment
                Else
                    ' A non-master item is looked up in its own series at its own Start time.
                    objRecurrenceParern = objRecurringAppointment.GetRecurrencePattern()
                    objOccurence = objRecurrenceParern.GetOccurrence(objRecurringAppointment.Start)
                    If Not objOccurence Is Nothing Then
                        GetRecurrenceAppointment = objOccurence
                    Else
                        '**NO OCCURENCE**
                    End If
                    'Release Resources
                    objRecurrenceParern = Nothing
                    objOccurence = Nothing
                End If
            End If
        End If
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetRecurrenceAppointment")
    End Function

    ''' <summary>
    ''' Returns the occurrence of a recurring series that starts at dtStart. It gives Nothing when
    ''' the item is Nothing or not recurring, and failures go to the global handler.
    ''' </summary>
    Public Function GetOccurenceAppointmentOnly(ByVal objRecurringAppointment As Outlook.AppointmentItem, ByVal dtStart As Date) As Outlook.AppointmentItem
        On Error GoTo L0
        Dim objRecurrenceParern As Outlook.RecurrencePattern
        Dim objOccurence As Outlook.AppointmentItem

        If Not objRecurringAppointment Is Nothing Then
            If objRecurringAppointment.IsRecurring = True Then
                objRecurrenceParern = objRecurringAppointment.GetRecurrencePattern()
                objOccurence = objRecurrenceParern.GetOccurrence(dtStart)
                If Not objOccurence Is Nothing Then
                    GetOccurenceAppointmentOnly = objOccurence
                End If

                'Release Resources
                objRecurrenceParern = Nothing
                objOccurence = Nothing
            End If
        End If
        Exit Function

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetOccurenceAppointmentOnly")
    End Function

    ''' <summary>
    ''' Returns the FolderPath of the folder behind the active Outlook window. That is the parent of
    ''' an inspector's current item, or otherwise the active explorer's current folder. Errors are
    ''' ignored and give Nothing.
    ''' </summary>
    Public Function GetOutlookFolderPathFromActiveWindow() As String
        ' Retrieves the Outlook folder path from Active Window.
        On Error Resume Next
        Dim objFolder As Object 'Outlook.MAPIFolder

        If IsActiveWindowOfInspector() Then
            objFolder = oua.ActiveInspector.CurrentItem.Parent
        Else
            objFolder = oua.ActiveExplorer().CurrentFolder
        End If

        If Not (objFolder Is Nothing) Then GetOutlookFolderPathFromActiveWindow = objFolder.FolderPath
        Err.Clear()
    End Function

    ''' <summary>
    ''' True only when TypeName of Outlook's active window is exactly "Inspector".
    ''' </summary>
    Public Function IsActiveWindowOfInspector() As Boolean
        ' Indicates whether the active window in Outlook is an inspector.
        On Error Resume Next
        Dim objResult As Object
        Dim strTypeName As String

        ' An error here, such as oua being Nothing, is cleared and leaves the result False.
        objResult = oua.ActiveWindow
        Err.Clear()
        On Error Resume Next
        If Not (objResult Is Nothing) Then
            strTypeName = TypeName(objResult)
            If strTypeName = "Inspector" Then
                IsActiveWindowOfInspector = True
            End If
        End If
        Err.Clear()
        objResult = Nothing
        Exit Function

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OOM.IsActiveWindowOfInspector")
    End Function

    ''' <summary>
    ''' Looks up an explorer command bar button by one control ID and, if that is not found, by a
    ''' second. It then executes whichever was found.
    ''' </summary>
    Public Sub ClickSendReceiveButtonInOutlook()
        On Error Resume Next
        Dim objCmdBarCtrl As Object

        objCmdBarCtrl = oua.ActiveExplorer.CommandBars.FindControl(Type:=1, Id:=5488)
        Err.Clear()
        If objCmdBarCtrl Is Nothing Then
            On Error Resume Next
            objCmdBarCtrl = oua.ActiveExplorer.CommandBars.FindControl(Type:=1, Id:=7095)
            Err.Clear()
        End If

        If Not objCmdBarCtrl Is Nothing Then objCmdBarCtrl.Execute()
        objCmdBarCtrl = Nothing
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Treats sStoreID as hex text: each two-digit pair becomes one character and nulls are
    ''' removed. It then returns the text starting one character before the first ":\", so the drive
    ''' letter is included. For decoded text "abcC:\x.pst" of length 11, ":" is at 5 and Right takes
    ''' 11 - 3 = 8 characters, giving "C:\x.pst". Without ":\" the result is Nothing.
    ''' </summary>
    Public Function GetPathFromStoreID(ByVal sStoreID As String) As String
        On Error Resume Next
        Dim lpStrAscii As String = ""
        Dim index As Long
        Dim lpPos As Long


        For index = 1 To Len(sStoreID) Step 2
            ' "&h" plus the pair forms a hex literal for Chr. A pair that cannot convert raises,
            ' and Resume Next skips the whole append for that pair.
            lpStrAscii = lpStrAscii & Chr("&h" & Mid(sStoreID, index, 2))
        Next

        lpStrAscii = Replace(lpStrAscii, vbNullChar, vbNullString)

        lpPos = InStr(lpStrAscii, ":\")
        If lpPos Then
            GetPathFromStoreID = Right(lpStrAscii, Len(lpStrAscii) - (lpPos - 2))
        End If
    End Function

    ''' <summary>
    ''' Returns "task" when MessageClass contains "IPM.TASK" in any letter case. Every other class,
    ''' not only appointments, gives "appointment".
    ''' </summary>
    Public Function GetItemTypeName(ByVal ouiItem As Object) As String
        'Check for Task Item

        On Error GoTo L0

        If InStr(UCase(ouiItem.MessageClass), "IPM.TASK") > 0 Then
            GetItemTypeName = "task"
        Else
            GetItemTypeName = "appointment"
        End If

        Err.Clear()
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetItemTypeName")
    End Function

    ''' <summary>
    ''' True by default. It is False only for a class that contains "IPM.NOTE" but is neither
    ''' exactly "IPM.NOTE" nor "IPM.NOTE.SMIME.MULTIPARTSIGNED", compared in upper case. For
    ''' example, "IPM.Note.Custom" gives False, "IPM.Note" and "IPM.Task" give True, and a Nothing
    ''' item gives False.
    ''' </summary>
    Public Function IsUnSupportedEmailFormat(ByVal Item As Object) As Boolean
        On Error GoTo L0
        If Item Is Nothing Then
            Exit Function
        End If
        Dim blnReturn As Boolean = True
        On Error Resume Next
        'bug 3846 reduricing risk change.
        If ((InStr(UCase(Item.MessageClass), "IPM.NOTE") > 0) And (UCase(Item.MessageClass) <> "IPM.NOTE") And (UCase(Item.MessageClass) <> "IPM.NOTE.SMIME.MULTIPARTSIGNED")) Then
            blnReturn = False
        End If
        Err.Clear()
        IsUnSupportedEmailFormat = blnReturn
        Exit Function


L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.IsUnSupportedEmailFormat")
    End Function

End Module
