Imports Microsoft.VisualBasic.CallType
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports RDM = Redemption
Imports System.IO

''' <summary>
''' objRedemption is shared by every routine in this module. funcStartRedemption creates it when
''' first needed and subShutdownRedemption releases it.
''' </summary>
Public Module mRedemption
    Public Const REDEMPTIONKEY = "YOUR_REDEMPTION_AUTH_KEY"
    Public objRedemption As RDM.MAPIUtils

    ''' <summary>
    ''' Both arguments are outputs. If the current-user object cannot be created, both are left as
    ''' the caller passed them, and no error reaches the caller.
    ''' </summary>
    Public Sub GetCurrentUser(ByRef strUserName As String, ByRef strUserEmail As String)
        '--------------------------------------------------------------------------------------------------------------------------------------
        ' Purpose:          Returns the current user's alias and email.
        '
        ' Parameters:       strUserName - current user's display name.
        '                   strUserEmail - current user's email address.
        '--------------------------------------------------------------------------------------------------------------------------------------

        Dim objCurrentUser As Object

        On Error Resume Next

        objCurrentUser = fncCreateObject("ELREVANLib.ELREVANCurrentUser")
        Err.Clear()

        On Error Resume Next

        If objCurrentUser IsNot Nothing Then
            strUserName = objCurrentUser.Name
            strUserEmail = objCurrentUser.SmtpAddress
            ' An empty SMTP address falls back to the Address property, so strUserEmail may hold
            ' an address that is not SMTP.
            If strUserEmail = "" Then

                strUserEmail = objCurrentUser.Address
            End If

            objCurrentUser.Cleanup()        'needed to restore the environment
        End If

        Err.Clear()
        objCurrentUser = Nothing

        Exit Sub
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetCurrentUser")
    End Sub
    ''' <summary>
    ''' Builds a "yyyy-MM-dd hh:mm:ss" style string from the date part only. The time of dtDate is
    ''' ignored and replaced by a fixed start or end time. If an error is raised before the string
    ''' is built, the handler runs and Nothing is returned.
    ''' </summary>
    Public Function GetRedemptionFriendlyDate(ByVal dtDate As DateTime, ByVal blnStart As Boolean)        'get the date formatted so that it is optimized for SharePoint
        Dim strDate As Object
        Dim strDay As String
        Dim strMonth As String
        Dim strTime As String
        On Error GoTo L0

        If blnStart = True Then                 'set the time for the event
            strTime = "00:00:00"                '00:00 if begin
        Else
            strTime = "23:59:59"                '23:59:59 if end
        End If

        ' Month and Day return 1 to 31 without padding, so single digits get a leading zero: month
        ' 3 and day 7 become "03" and "07".
        strMonth = Month(dtDate)                'get the month into this sub
        If Len(strMonth) = 1 Then
            strMonth = "0" & strMonth           'add the 0 to the beginning of the month data if only 1 digit
        End If

        strDay = DateAndTime.Day(dtDate)        'get the day into this sub
        If Len(strDay) = 1 Then
            strDay = "0" & strDay               'add the 0 to the beginning of the day data if only 1 digit
        End If
        strDate = DateAndTime.Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strTime          'build the complete date
        Return strDate

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetRedemptionFriendlyDate")
        Return strDate
    End Function
    ''' <summary>
    ''' Same layout as GetRedemptionFriendlyDate, but this one keeps the hour and minute of dtDate.
    ''' Seconds are always written as "00". Hour returns 0 to 23, so 9:05 PM becomes "21:05:00".
    ''' </summary>
    Public Function GetRedemptionFriendlyDateTime(ByVal dtDate As DateTime)        'get the date formatted so that it is optimized for SharePoint
        Dim strDate As Object
        Dim strDay As String
        Dim strMonth As String
        Dim strTime As String
        Dim strHours As String
        Dim strMinutes As String
        On Error GoTo L0

        strHours = Hour(dtDate)
        If Len(strHours) = 1 Then
            strHours = "0" & strHours           'add the 0 to the beginning of the hour data if only 1 digit
        End If
        strMinutes = Minute(dtDate)
        If Len(strMinutes) = 1 Then
            strMinutes = "0" & strMinutes           'add the 0 to the beginning of the minute data if only 1 digit
        End If
        strTime = strHours & ":" & strMinutes & ":00"

        strMonth = Month(dtDate)                'get the month into this sub
        If Len(strMonth) = 1 Then
            strMonth = "0" & strMonth           'add the 0 to the beginning of the month data if only 1 digit
        End If

        strDay = DateAndTime.Day(dtDate)        'get the day into this sub
        If Len(strDay) = 1 Then
            strDay = "0" & strDay               'add the 0 to the beginning of the day data if only 1 digit
        End If
        strDate = DateAndTime.Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strTime          'build the complete date
        Return strDate

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetRedemptionFriendlyDateTime")
        Return strDate
    End Function
    ''' <summary>
    ''' Can be called even when Redemption was never started. The next funcStartRedemption call
    ''' creates a new object, unless startup has already failed once.
    ''' </summary>
    Public Sub subShutdownRedemption()
        'shut down Redemption so that we aren't at risk of a memory leak situation
        If Not objRedemption Is Nothing Then
            objRedemption.Cleanup()
        End If

        objRedemption = Nothing
    End Sub
    ''' <summary>
    ''' Returns True when the shared Redemption object already exists or was just created. After the
    ''' first failure, the static flag makes every later call return False at once, for the rest of
    ''' the process, without retrying or showing the message again.
    ''' </summary>
    Public Function funcStartRedemption() As Boolean
        '--------------------------------------------------------------------------------------------------------------------------------------
        ' Purpose:          This executes functionality managed by the Redemption library.
        '
        ' Parameters:       None
        '--------------------------------------------------------------------------------------------------------------------------------------
        On Error Resume Next

        ' Attempt to create the object
        Static blnOnlyWarnOnce As Boolean
        If blnOnlyWarnOnce = False Then
            If objRedemption Is Nothing Then
                objRedemption = fncCreateObject("ELREVANLib.AMTMAPIUtils")

                ' Set authorization key
                If Not objRedemption Is Nothing Then
                    objRedemption.AuthKey = REDEMPTIONKEY
                End If
                'If the Redemption object creation fails, then log an error and display a message to the user
                If Err.Number <> 0 Then
                    ' Display a message on a failure
                    MsgBox("A library file is missing!" & vbNewLine & _
                    "Please re-install the application using the setup.exe", vbCritical, "Team KnowledgeBase Helper")
                    blnOnlyWarnOnce = True
                    funcStartRedemption = False
                Else
                    funcStartRedemption = True
                End If
            Else
                funcStartRedemption = True
            End If
        Else
            funcStartRedemption = False
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' There is no error handler here, so a failure reading the folder or the file reaches the
    ''' caller. When Redemption cannot start, the result is the default Date.
    ''' </summary>
    Public Function fncGetFolderCreationDate(ByRef oufFolder As Outlook.MAPIFolder, Optional ByVal strFileToCheck As String = "") As Date
        'this function will return the date the folder object was created.  If it is passed a strFileToCheck with a valid file location, it will use the created date of that file, if the folder creation fails
        Dim flOutlookFolder As FileInfo
        Dim objRedemptionFolder As RDM.MAPIFolder
        Dim dtCreationDate As Date
        If funcStartRedemption() = True Then
            objRedemptionFolder = fncCreateObject("ELREVANLib.AMTMAPIFolder")
            objRedemptionFolder.Item = oufFolder
            dtCreationDate = objRedemptionFolder.Fields(PR_CREATION_TIME)
            ' A year of 1900 or earlier counts as no usable creation time, and the file's creation
            ' time is used instead. If the file does not exist, the folder value is returned
            ' unchanged.
            If Year(dtCreationDate) > 1900 Then
                fncGetFolderCreationDate = dtCreationDate
            ElseIf strFileToCheck <> "" Then
                If My.Computer.FileSystem.FileExists(strFileToCheck) Then
                    flOutlookFolder = My.Computer.FileSystem.GetFileInfo(strFileToCheck)
                    dtCreationDate = flOutlookFolder.CreationTime
                End If
            End If
            ' This assignment covers every branch, including the file fallback above.
            fncGetFolderCreationDate = dtCreationDate
        End If

        objRedemptionFolder = Nothing
        flOutlookFolder = Nothing
    End Function
    ''' <summary>
    ''' blnPost picks the post-item wrapper instead of the mail-item wrapper. Errors are swallowed,
    ''' so on any failure, or when Redemption cannot start, the result is Nothing.
    ''' </summary>
    Public Function fncGetSenderName(ByRef ouiOutlookItem As Object, Optional ByVal blnPost As Boolean = False) As String
        'use Redemption to safely return the name of the sender
        Dim objSafeItem As Object
        Dim objSafeSender As Object

        On Error Resume Next

        If funcStartRedemption() = True Then

            If blnPost = False Then
                objSafeItem = fncCreateObject("ELREVANLib.ELREVANMailItem")
            Else
                objSafeItem = fncCreateObject("ELREVANLib.ELREVANPostItem")
            End If
            objSafeItem.Item = ouiOutlookItem

            objSafeSender = objSafeItem.Sender
            fncGetSenderName = objSafeSender.Name
        End If

        objSafeItem = Nothing
        objSafeSender = Nothing
    End Function
    ''' <summary>
    ''' Always wraps the item as a mail item. Prefers the SMTP address and falls back to Address
    ''' when reading it fails or gives an empty string. Returns Nothing when Redemption cannot
    ''' start.
    ''' </summary>
    Public Function fncGetSenderEmail(ByRef ouiOutlookItem As Object) As String
        'use Redemption to safely return the email address of the sender
        Dim objSafeItem As Object
        Dim objSafeSender As Object
        Dim strSenderEmail As String

        On Error Resume Next

        If funcStartRedemption() = True Then
            objSafeItem = fncCreateObject("ELREVANLib.ELREVANMailItem")
            objSafeItem.Item = ouiOutlookItem

            objSafeSender = objSafeItem.Sender

            On Error Resume Next
            strSenderEmail = objSafeSender.SMTPAddress
            If Err.Number <> 0 Or strSenderEmail = "" Then
                strSenderEmail = objSafeSender.Address
                Err.Clear()
            End If

            fncGetSenderEmail = strSenderEmail
        End If

        objSafeItem = Nothing
        objSafeSender = Nothing
    End Function
    ''' <summary>
    ''' objCaller must expose ID and either SMTPAddress or Address. The lookups go through the
    ''' shared namespace ounCurrNameSpace. An error raised outside the Resume Next regions goes to
    ''' L0, and the function then returns Nothing.
    ''' </summary>
    Public Function fncGetContact(ByVal objCaller As Object) As Outlook.ContactItem
        'this function will search the local address books for the current user and then a GAL search.  If it finds a contact, it will return the contact
        '   object.  If it does not, it will return nothing.
        Dim i As Integer
        Dim objListEntry As Object = Nothing
        Dim objAddressLists As Object = Nothing
        Dim ofldContactsFolders As Outlook.MAPIFolder = Nothing
        Dim strFolderID As String
        Dim strEntryID As String
        Dim ocnItem As Outlook.ContactItem = Nothing

        On Error GoTo L0

        objAddressLists = fncCreateObject("ELREVANLib.ELREVANAddressLists")
        ' Keeps the 48 characters that come before the last 6 of the ID. For a 100-character ID,
        ' that is characters 47 to 94.
        strEntryID = Right(objCaller.ID, 54)
        strEntryID = Left(strEntryID, 48)
        If objAddressLists.Count = 0 Then
            GoTo Exit_Function
            ' return failure
        End If
        Dim strAddress As String

        On Error Resume Next
        strAddress = objCaller.SMTPAddress
        If Err.Number <> 0 Or strAddress = "" Then
            strAddress = objCaller.Address
            Err.Clear()
        End If

        ' Each item lookup below is tried first with the folder's store ID and then without it, so
        ' an item outside that store can still be found.
        For i = 0 To objAddressLists.Count

            On Error Resume Next

            objListEntry = objAddressLists.Item(i)
            strFolderID = Right(objListEntry.ID, 48)
            ' The last 48 characters of the list entry ID are tried as a folder ID first, then the
            ' full ID.
            ofldContactsFolders = ounCurrNameSpace.GetFolderFromID(strFolderID)
            If ofldContactsFolders Is Nothing Then
                ofldContactsFolders = ounCurrNameSpace.GetFolderFromID(objListEntry.ID)
            End If
            If Not ofldContactsFolders Is Nothing Then
                On Error Resume Next
                ocnItem = ounCurrNameSpace.GetItemFromID(strEntryID, ofldContactsFolders.StoreID)
                Err.Clear()
                On Error GoTo L0
                If ocnItem Is Nothing Then
                    On Error Resume Next
                    ocnItem = ounCurrNameSpace.GetItemFromID(strEntryID)
                    Err.Clear()
                End If
                On Error GoTo L0
                If Not ocnItem Is Nothing Then
                    Exit For
                Else
                    ' This filter lookup runs under On Error GoTo L0, so an error from Find ends
                    ' the whole search through L0.
                    ocnItem = ofldContactsFolders.Items.Find("[Email1Address] ='" & Replace(strAddress, "'", "''") & "'")
                End If
            End If
            'builds the query for the find function for the SharePoint GAL
            strFolderID = Right(objListEntry.ID, 92)
            On Error Resume Next
            ofldContactsFolders = ounCurrNameSpace.GetFolderFromID(strFolderID)
            Err.Clear()
            On Error GoTo L0
            If Not ofldContactsFolders Is Nothing Then
                On Error Resume Next
                ocnItem = ounCurrNameSpace.GetItemFromID(strEntryID, ofldContactsFolders.StoreID)
                Err.Clear()
                If ocnItem Is Nothing Then
                    On Error Resume Next
                    ocnItem = ounCurrNameSpace.GetItemFromID(strEntryID)
                    Err.Clear()
                End If
                On Error GoTo L0
                If ocnItem Is Nothing Then
                    ' Longer form: the 140 characters before the last 6. Once replaced, strEntryID
                    ' keeps this value for all remaining address lists.
                    strEntryID = Right(objCaller.ID, 146)
                    strEntryID = Left(strEntryID, 140)
                    On Error Resume Next
                    ocnItem = ounCurrNameSpace.GetItemFromID(strEntryID, ofldContactsFolders.StoreID)
                    Err.Clear()
                    If ocnItem Is Nothing Then
                        On Error Resume Next
                        ocnItem = ounCurrNameSpace.GetItemFromID(strEntryID)
                        Err.Clear()
                    End If
                    If Not ocnItem Is Nothing Then
                        Exit For
                    Else
                        ocnItem = ofldContactsFolders.Items.Find("[Email1Address] ='" & Replace(strAddress, "'", "''") & "'")
                    End If
                Else
                    Exit For
                End If
            End If

        Next

        If Not ocnItem Is Nothing Then
            fncGetContact = ocnItem
        Else
            fncGetContact = Nothing
        End If

' Clearing ocnItem here does not affect the value already assigned to fncGetContact.
Exit_Function:
        objListEntry = Nothing
        objAddressLists = Nothing
        ofldContactsFolders = Nothing
        ocnItem = Nothing

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.fncGetContact")
        Resume Exit_Function

    End Function
    ''' <summary>
    ''' "Display Name (Dept)" returns "Display Name". Without "(", the input is returned untouched,
    ''' including any surrounding spaces.
    ''' </summary>
    Public Function fncFullNameFromDisplayName(ByVal strDisplay As String)
        'if the string passed in contains an open parameter "(", it will return the string to the left, and trim the white spaces
        Dim intPosition As Integer
        On Error Resume Next
        intPosition = InStr(1, strDisplay, "(")
        If intPosition > 0 Then
            fncFullNameFromDisplayName = Trim$(Left$(strDisplay, intPosition - 1))
        Else
            fncFullNameFromDisplayName = strDisplay
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' Finds the list entry whose full ID equals strAddressBookID, then opens the folder from the
    ''' last 48 characters of that ID, or failing that from the last 92. Returns Nothing when no
    ''' entry matches or no folder opens. The result of funcStartRedemption is not checked.
    ''' </summary>
    Public Function fncFindOutlookFolderFromABID(ByVal strAddressBookID As String) As Outlook.MAPIFolder
        Dim i As Integer
        Dim objListEntry As Object
        Dim objAddressLists As Object
        Dim ofdFolder As Outlook.MAPIFolder = Nothing

        fncFindOutlookFolderFromABID = Nothing

        funcStartRedemption()

        objAddressLists = fncCreateObject("ELREVANLib.ELREVANAddressLists")

        If objAddressLists.Count = 0 Then
            GoTo Exit_Function
            ' return failure
        End If

        For i = 0 To objAddressLists.Count

            ' From here on, errors inside the loop are skipped and the next entry is tried.
            On Error Resume Next

            objListEntry = objAddressLists.Item(i)

            If objListEntry.ID = strAddressBookID Then
                Dim strFolderID As String
                strFolderID = Right(objListEntry.ID, 48)
                ofdFolder = ounCurrNameSpace.GetFolderFromID(strFolderID)
                If ofdFolder Is Nothing Then
                    strFolderID = Right(objListEntry.ID, 92)
                    ofdFolder = ounCurrNameSpace.GetFolderFromID(strFolderID)
                    If Not ofdFolder Is Nothing Then
                        Exit For
                    End If
                Else
                    Exit For
                End If
            End If
        Next

        If Not ofdFolder Is Nothing Then
            fncFindOutlookFolderFromABID = ofdFolder
        Else
            fncFindOutlookFolderFromABID = Nothing
        End If

        objListEntry = Nothing
        objAddressLists = Nothing

        ofdFolder = Nothing
Exit_Function:
        Exit Function

        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fncFindOutlookFolderFromABID")
        Resume Exit_Function

    End Function
    ''' <summary>
    ''' Collects the non-empty Email1 to Email3 addresses, each stored as both key and value, an
    ''' address repeated in a later field once. On an error the handler runs and the function
    ''' returns Nothing, not a partial dictionary.
    ''' </summary>
    Public Function fncGetEmailsFromContact(ByVal objContact As Outlook.ContactItem) As Dictionary(Of String, String)
        Dim dictEmails As New Dictionary(Of String, String)
        Dim objSafeContact As Object

        On Error GoTo L1
        objSafeContact = fncCreateObject("ELREVANLib.ELREVANContactItem")
        objSafeContact.AuthKey = REDEMPTIONKEY
        objSafeContact.Item = objContact
        objSafeContact.AuthKey = REDEMPTIONKEY

        If objSafeContact.Email1Address <> "" Then
            dictEmails.Add(objSafeContact.Email1Address, objSafeContact.Email1Address)
        End If
        If objSafeContact.Email2Address <> "" Then
            dictEmails(objSafeContact.Email2Address) = objSafeContact.Email2Address
        End If
        If objSafeContact.Email3Address <> "" Then
            dictEmails(objSafeContact.Email3Address) = objSafeContact.Email3Address
        End If

        fncGetEmailsFromContact = dictEmails
L0:
        Exit Function

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.fncGetEmailsFromContact")
        Resume L0

    End Function
    ''' <summary>
    ''' The item is wrapped before Redemption is checked. If Redemption cannot start, the item is
    ''' shown to the user instead of being sent. ClickSendReceiveButtonInOutlook runs in both cases.
    ''' Returns True only when the send went through.
    ''' </summary>
    Public Function SendEmailDirectly(ByRef ouiCurrItem As Object) As Boolean
        'this is a thin wrapper for the direct Redemption call.  This works no different than the sendautoemail function as this is also tied to Outlook, however,
        '   it uses Redemption to avoid the security prompts.
        On Error Resume Next

        Dim objSafeMailItem As Object
        objSafeMailItem = fncCreateObject("ELREVANLib.ELREVANMailItem")
        objSafeMailItem.Item = ouiCurrItem

        If funcStartRedemption() Then

            With objSafeMailItem
                .Item = ouiCurrItem
                .AuthKey = REDEMPTIONKEY
                .Send()
            End With
            ' funcStartRedemption clears Err, so only a failure of the wrapper or the send counts.
            SendEmailDirectly = (Err.Number = 0)
            objSafeMailItem = Nothing

            ' DeliverNow pushes the queued message out without waiting for the next send/receive
            ' cycle.
            objRedemption.DeliverNow()

        Else
            ouiCurrItem.Display()
        End If
        ClickSendReceiveButtonInOutlook()

        objSafeMailItem = Nothing

        Exit Function
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.SendEmailDirectly")
    End Function
    ''' <summary>
    ''' Picks the wrapper type by a substring match on the upper-cased MessageClass, so derived
    ''' classes such as "IPM.Note.Custom" map to the base wrapper. Returns Nothing for a Nothing
    ''' item, for an unlisted class, or on an error.
    ''' </summary>
    Public Function GetSafeObject(ByRef ouiOutlookItem As Object) As Object
        '--------------------------------------------------------------------------------------------------------------------------------------
        ' Purpose:          Returns a Redemption safe item wrapping the Outlook item, so that properties blocked by the security prompts
        '                       can be read reliably.
        '
        ' Parameters:       ouiOutlookItem - an Outlook item object.
        '--------------------------------------------------------------------------------------------------------------------------------------
        Dim strMessageType As String, objSafeItem As Object

        On Error GoTo L0

        If ouiOutlookItem IsNot Nothing Then
            strMessageType = UCase(ouiOutlookItem.MessageClass)

            ' When a class contains more than one of the listed names, the order of these tests
            ' decides which wrapper is used.
            If InStr(strMessageType, "IPM.NOTE") > 0 Then
                objSafeItem = fncCreateObject("ELREVANLib.ELREVANMailItem")
            ElseIf InStr(strMessageType, "IPM.POST") > 0 Then
                objSafeItem = fncCreateObject("ELREVANLib.ELREVANPostItem")
            ElseIf InStr(strMessageType, "IPM.APPOINTMENT") > 0 Or InStr(strMessageType, RECURRINGINST) > 0 Then
                objSafeItem = fncCreateObject("ELREVANLib.ELREVANAppointmentItem")
            ElseIf InStr(strMessageType, "IPM.MEETING") > 0 Then
                objSafeItem = fncCreateObject("ELREVANLib.ELREVANMeetingItem")
            ElseIf InStr(strMessageType, "IPM.TASK") > 0 Then
                objSafeItem = fncCreateObject("ELREVANLib.ELREVANTaskItem")
            ElseIf InStr(strMessageType, "IPM.SCHEDULE") > 0 Then 'Responses / answers to a meeting invite
                objSafeItem = fncCreateObject("ELREVANLib.ELREVANMeetingItem")
            ElseIf InStr(strMessageType, "IPM.ACTIVITY") > 0 Then 'Journal item
                objSafeItem = fncCreateObject("ELREVANLib.ELREVANJournalItem")
            ElseIf InStr(strMessageType, "IPM.CONTACT") > 0 Then 'business card
                objSafeItem = fncCreateObject("ELREVANLib.ELREVANContactItem")
            Else
                objSafeItem = Nothing
                Exit Function
            End If

            If objSafeItem IsNot Nothing Then
                objSafeItem.AuthKey = REDEMPTIONKEY
                objSafeItem.Item = ouiOutlookItem
                objSafeItem.AuthKey = REDEMPTIONKEY
                GetSafeObject = objSafeItem
            End If
            objSafeItem = Nothing
        End If

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Redemption.GetSafeObject")
    End Function

    ''' <summary>
    ''' objSafeItem must already be a Redemption wrapper, for example one returned by GetSafeObject.
    ''' A Nothing item gives "".
    ''' </summary>
    Public Function GetSafeBody(ByVal objSafeItem) As String
        '--------------------------------------------------------------------------------------------------------------------------------------
        ' Purpose:          Returns the body of the cleaned up version of this item.
        '
        ' Parameters:       ByVal objSafeItem - REQUIRED - the Redemption safe item.
        '--------------------------------------------------------------------------------------------------------------------------------------

        Dim strCaseBody As String

        On Error GoTo L0
        strCaseBody = ""

        'gets the HTML body if it is present, otherwise gets the plain body
        If Not objSafeItem Is Nothing Then
            strCaseBody = objSafeItem.HTMLBody
            If strCaseBody = "" Then
                strCaseBody = objSafeItem.Body
            End If
        End If
        GetSafeBody = strCaseBody
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "getSafeBody")
    End Function

    ''' <summary>
    ''' Errors are swallowed: an unsupported item type gives "", and a failed read of HTMLBody falls
    ''' through to Body. Unlike GetSafeBody, blnPlainBody can force the plain text even when an HTML
    ''' body exists.
    ''' </summary>
    Public Function GetSafeBodyFromOutlookItem(ByVal ouiOutlookItem As Object, Optional blnPlainBody As Boolean = False) As String
        '--------------------------------------------------------------------------------------------------------------------------------------
        ' Purpose:          Returns the HTMLBody if there, and if not then the plain text body, but in the process, uses Redemption so that
        '                       any materials in the body of the document that were added by Outlook do not jeopardize the submission.
        '                       Returns the string.
        '
        ' Parameters:       ouiOutlookItem - REQUIRED - item that is being examined.
        '                   blnPlainBody - OPTIONAL - if True, returns the plain text body only.
        '--------------------------------------------------------------------------------------------------------------------------------------

        Dim strCaseBody As String, objSafeItem As Object

        On Error Resume Next
        strCaseBody = ""

        objSafeItem = GetSafeObject(ouiOutlookItem)

        If objSafeItem IsNot Nothing Then
            If blnPlainBody = False Then
                strCaseBody = objSafeItem.HTMLBody
                If strCaseBody = "" Then
                    strCaseBody = objSafeItem.Body
                End If
            Else
                strCaseBody = objSafeItem.Body

            End If
        End If

        objSafeItem = Nothing

        GetSafeBodyFromOutlookItem = strCaseBody
        Err.Clear()
        Exit Function

        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetSafeBodyFromOutlookItem")
    End Function
    ''' <summary>
    ''' Returns "" when the item type has no wrapper. strID is passed through unchanged to
    ''' GetCaseBodyOptimizedForSharePoint.
    ''' </summary>
    Public Function GetSafeBodyFromOutlookItemForSharePointUpdate(ByVal ouiOutlookItem As Object, Optional ByVal strID As String = "") As String
        '--------------------------------------------------------------------------------------------------------------------------------------
        ' Purpose:          Returns the HTMLBody if there, and if not then the plain text body, specifically for updating SharePoint.
        '
        ' Parameters:       ouiOutlookItem - REQUIRED - item that is being examined.
        '                   strID - OPTIONAL - the item's ID value.
        '--------------------------------------------------------------------------------------------------------------------------------------

        Dim strCaseBody As String, objSafeItem As Object

        On Error Resume Next
        strCaseBody = ""

        objSafeItem = GetSafeObject(ouiOutlookItem)

        If objSafeItem IsNot Nothing Then
            strCaseBody = GetCaseBodyOptimizedForSharePoint(objSafeItem, strID)
        End If

        objSafeItem = Nothing

        GetSafeBodyFromOutlookItemForSharePointUpdate = strCaseBody
        Err.Clear()
        Exit Function

        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetSafeBodyFromOutlookItemForSharePointUpdate")
    End Function

    ''' <summary>
    ''' Field names are matched case-sensitively. Every listed name returns True, even when the
    ''' property read fails. A failed read leaves strValue as the caller passed it. Unlisted names
    ''' return False with strValue set to "".
    ''' </summary>
    Public Function GetSafeFieldValue(ByVal objSafeItem As Object, ByVal strFieldName As String, ByRef strValue As Object, Optional ByVal strID As String = "") As Boolean
        '--------------------------------------------------------------------------------------------------------------------------------------
        ' Purpose:          Returns the value of the named field from the Redemption safe item.
        '
        ' Parameters:       ByVal objSafeItem - REQUIRED - the Redemption safe item.
        '                   ByVal strFieldName - REQUIRED - name of the property.
        '                   Byref strValue - REQUIRED - value being returned.
        '                   Optional ByVal strID - value of the EntryID.
        '                   Returns True if the field is supported.
        '--------------------------------------------------------------------------------------------------------------------------------------

        On Error GoTo L3

        On Error Resume Next

        GetSafeFieldValue = False

        Select Case strFieldName
            Case "ReceivedByName", "SenderEmailAddress", "SenderName", "To", _
                 "SentOnBehalfOfName", "ReceivedOnBehalfOfName", "ReplyRecipientNames", _
                 "BCC", "CC", "Recipients"
                GetSafeFieldValue = True
                If strFieldName = "ReceivedByName" Then
                    strValue = objSafeItem.ReceivedByName
                ElseIf strFieldName = "SenderEmailAddress" Then
                    strValue = objSafeItem.Sender.SMTPAddress
                ElseIf strFieldName = "SenderName" Then
                    strValue = objSafeItem.SenderName
                ElseIf strFieldName = "To" Then
                    strValue = objSafeItem.To
                ElseIf strFieldName = "SentOnBehalfOfName" Then
                    strValue = objSafeItem.SentOnBehalfOfName
                ElseIf strFieldName = "ReceivedOnBehalfOfName" Then
                    strValue = objSafeItem.ReceivedOnBehalfOfName
                ElseIf strFieldName = "Recipients" Then
                    ' Recipients is accepted, but it always comes back as an empty string.
                    strValue = ""
                ElseIf strFieldName = "ReplyRecipientNames" Then
                    strValue = objSafeItem.ReplyRecipientNames
                ElseIf strFieldName = "BCC" Then
                    strValue = objSafeItem.BCC
                ElseIf strFieldName = "CC" Then
                    strValue = objSafeItem.cc
                End If
                GetSafeFieldValue = True
            Case "Body", "HTMLBody"
                GetSafeFieldValue = True
                If strFieldName = "Body" Then
                    ' CRLF pairs become <BR> so line breaks survive when the text is used as HTML.
                    ' A lone LF or CR is left as it is.
                    strValue = Replace(objSafeItem.Body, vbCrLf, "<BR>")
                ElseIf strFieldName = "HTMLBody" Then
                    strValue = objSafeItem.HTMLBody
                End If
            Case Else
                strValue = ""
        End Select

        Err.Clear()
        Exit Function

L3:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ELREVANLib.GetSafeFieldValue")

    End Function
    ''' <summary>
    ''' Looks the field up by name as a named property in the given property set GUID and reads it
    ''' through Redemption. If Redemption is unavailable, or the name lookup raises,
    ''' funcGetUserDefinedFieldValue is used instead.
    ''' </summary>
    Public Function GetFieldValueFromItem(ByVal ouiItem As Object, ByVal strFieldName As String, Optional ByVal intDataType As VariantType = vbString) As Object
        '--------------------------------------------------------------------------------------------------------------------------------------
        ' Purpose:          This function will take the item object and use Redemption to strip out the values from the item, even if the
        '                       UPIA or Attachment Event prompts are in place.
        '
        ' Parameters:       ouiItem - REQUIRED - contains the data.
        '                   strFieldName - REQUIRED - contains the name of the property being extracted from the field.
        '                   intDataType - OPTIONAL - default is text, converts any of the numeric values, supports date and string.
        '--------------------------------------------------------------------------------------------------------------------------------------

        On Error GoTo L1
        Dim varPropertyValue As Object
        Dim lngPR As Long

        If objRedemption Is Nothing Then
            funcStartRedemption()
        End If

        If objRedemption IsNot Nothing Then

            On Error Resume Next
            lngPR = objRedemption.GetIDsFromNames(ouiItem, "{00020329-0000-0000-C000-000000000046}", strFieldName)

            If Err.Number <> 0 Then
                Err.Clear()
            Else
                On Error GoTo L1
                varPropertyValue = objRedemption.HrGetOneProp(ouiItem, lngPR)

                If intDataType = vbDate Then                                            'dealing with a cdate situation
                    ' The value read is treated as GMT and converted to local time before it is
                    ' returned.
                    varPropertyValue = objRedemption.HrGMTToLocal(CDate(varPropertyValue))
                End If

                ' A null value becomes "" for strings and 0 for other types that are not dates.
                If IsDBNull(varPropertyValue) = True Then                              'if the value is null then set it to 0 if numeric or nothing if else
                    If intDataType = vbString Then                                      'typing a string
                        varPropertyValue = ""
                    ElseIf intDataType <> vbDate Then                                   'numeric
                        varPropertyValue = 0
                    End If
                End If
                GoTo Exit_Function
            End If
        End If
        varPropertyValue = funcGetUserDefinedFieldValue(ouiItem, strFieldName, intDataType, "")                    'try the classic code version

Exit_Function:
        GetFieldValueFromItem = varPropertyValue
        Exit Function

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ELREVANLib.GetFieldValueFromItem")
    End Function
    ''' <summary>
    ''' With blnRecipient True, returns all recipient names joined with ";" and skips recipients
    ''' that give no name. Apostrophes are removed from the result, so "O'Neil" becomes "ONeil".
    ''' Errors after the wrapper call are skipped, so an unsupported item type gives no name.
    ''' </summary>
    Public Function GetSenderNameFromMailItem(ByVal ouiMail As Object, Optional ByVal blnRecipient As Boolean = False) As String
        '----------------------------------------------------------------------------------------------------------------------------------------
        '  Purpose:            Gets the name for the SENDER of the message
        '
        '----------------------------------------------------------------------------------------------------------------------------------------
        '  Parameters:
        '                      ouiMail - REQUIRED - object or outlook items
        '----------------------------------------------------------------------------------------------------------------------------------------
        On Error GoTo L0
        Dim strName As String, objSafeItem As Object, objAddrEntry As Object, objRecipients As Object
        Dim objIndOb As Object, objSender As Object, strIndName As String, objSafeSender As Object

        objSafeItem = GetSafeObject(ouiMail)

        On Error Resume Next

        If blnRecipient = False Then                                    'sender of the message
            objAddrEntry = objSafeItem.Sender
            strName = GetNameFromSafeSender(objAddrEntry)
        Else
            For Each objIndOb In objSafeItem.Recipients
                objAddrEntry = objIndOb
                strIndName = GetNameFromSafeSender(objAddrEntry)
                If strIndName <> "" Then
                    If strName <> "" Then
                        strName = strName & ";" & strIndName
                    Else
                        strName = strIndName
                    End If
                End If
            Next
        End If

        Err.Clear()

        GetSenderNameFromMailItem = Replace(strName, "'", "")

        objSafeItem = Nothing
        objAddrEntry = Nothing

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailManager.GetSenderNameFromMailItem")
    End Function
    ''' <summary>
    ''' When Name is empty, falls back to SMTPAddress and then to Address. If the value found has no
    ''' "@", it is replaced by the Fields value for tag &amp;H39FE001E. If that read fails, the
    ''' earlier value stays, because Resume Next is still active.
    ''' </summary>
    Private Function GetNameFromSafeSender(objSafeSender As Object) As String

        On Error GoTo L0

        If Not objSafeSender Is Nothing Then
            GetNameFromSafeSender = objSafeSender.Name
            If GetNameFromSafeSender = "" Then
                On Error Resume Next
                GetNameFromSafeSender = objSafeSender.SMTPAddress
                Err.Clear()
                If GetNameFromSafeSender = "" Then
                    On Error Resume Next
                    GetNameFromSafeSender = objSafeSender.Address
                    Err.Clear()
                End If
                If GetNameFromSafeSender <> "" Then
                    If InStr(1, GetNameFromSafeSender, "@") = 0 Then
                        GetNameFromSafeSender = objSafeSender.Fields(&H39FE001E)
                    End If
                End If
            End If
        End If

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailManager.GetSenderNameFromMailItem")
    End Function
    ''' <summary>
    ''' objOutlookMsg is ByRef: after a send through Redemption, the caller's variable is set to
    ''' Nothing and must not be used afterwards. When Redemption cannot start, the message is
    ''' displayed instead and the caller's reference is kept.
    ''' </summary>
    Public Function SendAutoEmail(ByRef objOutlookMsg)
        'this is a thin wrapper for the direct Redemption call.  This routine is tied to Outlook's definite send; because of the UPIA, when sending from VB, that prompt
        '   will display.  Therefore, this code goes through Redemption as the UPIA prompt is evaded here.
        On Error GoTo L0

        If funcStartRedemption() Then
            Dim objSafeMailItem As Object
            objSafeMailItem = fncCreateObject("ELREVANLib.ELREVANMailItem")
            objSafeMailItem.Item = objOutlookMsg

            With objSafeMailItem
                .AuthKey = REDEMPTIONKEY
                .Save()
                .Send()
            End With
            objSafeMailItem = Nothing

            objOutlookMsg = Nothing

            objRedemption.DeliverNow()

        Else
            objOutlookMsg.Display()
        End If
        ' Runs after either branch, including the fallback that only displays the message.
        ClickSendReceiveButtonInOutlook()
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KB.SendAutoEmail")

    End Function
End Module
