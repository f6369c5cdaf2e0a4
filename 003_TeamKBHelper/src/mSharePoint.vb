' Builds the XML fragments and CAML queries sent to SharePoint list web services, and runs item
' create, update, delete and read operations through one module-wide connection object,
' objSharePoint. The item operations first call ConnectToSharePointListCommonCode, which creates
' that connection when needed, points it at the list chosen in objSelectedConfigureList, and
' reconnects only when the target changed or no SOAP lists proxy exists yet. Logical field names
' such as HTMLBody, Resolved or TimeSpent go through GetSharePointFieldName before any query or
' update is built, so the mapping decides which SharePoint column is read or written. Mail
' attachments are saved by CopyAttachmentsToTicket into a temporary folder and a dictionary keyed
' by lowercase file name, which PerformSharePointOperation and UpdateCaseBodyInSharePoint then
' hand to AttachFilesToSharePointItem. Most routines send errors to subGlobalErrorHandler and then
' return their type's default value.
Option Strict Off
Option Explicit On
Module mSharePoint
    'Constants for creating new fields in SharePoint list
    Public Const CONST_NEW_FIELD As String = "[NEW LIST FIELD]"
    ''' <summary>
    ''' Operator name matched by GetLogicalOperationSymbolOpening and
    ''' GetLogicalOperationSymbolClosing to wrap a query condition in Contains tags instead of a
    ''' comparison tag.
    ''' </summary>
    Public Const CONST_CONTAINS As String = "Contains"
    ''' <summary>
    ''' Custom format used by GetSharePointDate; T and Z are not .NET date specifiers, so both are
    ''' copied as literal characters, giving year-month-day, a T, the 24-hour time to the second,
    ''' and a trailing Z.
    ''' </summary>
    Public Const SHAREPOINT_DATE_FORMAT As String = "yyyy-MM-ddTHH:mm:ssZ"

    Public Const TTS_SETTINGS_LIST As String = "TeamKBSettings"
    ''' <summary>
    ''' Each mode has an explicit number, so converting a mode to or from Integer gives these values
    ''' whatever order the members are listed in.
    ''' </summary>
    Public Enum SPAuthenticationMode
        Auto = 0
        NTLM = 1
        Forms = 2
        Office365 = 3
    End Enum
    ''' <summary>
    ''' Module-level fields, so every routine in the program shares one copy of the user name,
    ''' password, mode and flags for as long as the process runs.
    ''' </summary>
    Public UserName As String
    Public Password As String
    Public AuthenticationMode As SPAuthenticationMode
    Public RememberCredential As Boolean = False
    Public blnNotEnoughCredential As Boolean = False

    Public Cancelled As Boolean = False

    ''' <summary>
    ''' Marker text that UpdateCaseBodyInSharePoint replaces with the item's report ID inside the
    ''' body value before sending it.
    ''' </summary>
    Public Const CASE_ID_CID As String = "**X**"

    ''' <summary>
    ''' No return type is declared, so under Option Strict Off the result is an Object holding the
    ''' string. The Date is turned into text and read back by DateTime.Parse, which relies on the
    ''' current culture reading its own output, then written with SHAREPOINT_DATE_FORMAT; the code
    ''' does no time zone conversion, the Z is only a literal.
    ''' </summary>
    Public Function GetSharePointDate(ByVal dtDate As Date)
        Return DateTime.Parse(dtDate).ToString(SHAREPOINT_DATE_FORMAT)
    End Function

    ''' <summary>
    ''' Builds a bare Field element with asterisks around each attribute value, which the Replace
    ''' turns into double quotes. Example: ("Notes", "Text") gives &lt;Field Type="Text"
    ''' DisplayName="Notes"/&gt;. Any asterisk inside the arguments is turned into a quote as well.
    ''' </summary>
    Public Function NewSharePointField(ByVal FieldName As String, ByVal DataType As String) As String
        Dim strBody As String
        strBody = "<Field Type=*" & DataType & "* DisplayName=*" & FieldName & "*/>"
        NewSharePointField = Replace(strBody, "*", Chr(34))
    End Function

    ''' <summary>
    ''' Translates a logical field name into the SharePoint column it is mapped to in the currently
    ''' selected list configuration. Returns an empty string when no configuration is selected; for
    ''' an unmapped name it returns whatever Mappings.GetSharePointField gives. On an error the
    ''' handler runs and the result is left unassigned.
    ''' </summary>
    Public Function GetSharePointFieldName(ByVal strOutlookFieldName As String) As String
        On Error GoTo GetFieldName_Error

        Dim strSharePointField As String = ""

        'Gets the equivalent field name which you map to for this field
        If objSelectedConfigureList Is Nothing = False Then
            strSharePointField = objSelectedConfigureList.Mappings.GetSharePointField(strOutlookFieldName)
        End If

        GetSharePointFieldName = strSharePointField
        Exit Function
GetFieldName_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SharePoint.GetFieldName")
    End Function

    ''' <summary>
    ''' Cuts a list view URL down to the part starting at the first /lists/ segment, found without
    ''' regard to case, and lower-cases the result so URLs can be compared as plain strings.
    ''' </summary>
    Public Function GetListViewURLRelative(ByVal strRawUrl As String) As String
        On Error GoTo GetListViewURLRelative_Error

        Dim strNewUrl As String
        Dim lPos As Integer
        strNewUrl = ""

        'Extract '/lists/' onwards
        lPos = InStr(LCase(strRawUrl), "/lists/")
        If lPos > 0 Then
            ' Example: "/site/Lists/Tickets/AllItems.aspx" has /lists/ at position 6 of 33
            ' characters, so the rightmost 28 characters are kept, giving
            ' "/lists/tickets/allitems.aspx" after lower-casing.
            strNewUrl = Right(strRawUrl, Len(strRawUrl) - (lPos - 1))
        End If
        'if no lists found then leave it to original string
        If strNewUrl = "" Then
            strNewUrl = strRawUrl
        End If
        ' The result is always lower case, including when no /lists/ segment was found and the raw
        ' URL is returned.
        GetListViewURLRelative = LCase(strNewUrl)

        Exit Function

GetListViewURLRelative_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SharePoint.GetListViewURLRelative")
    End Function

    ''' <summary>
    ''' Maps the add-in's type names onto SharePoint field Type values; Yes/No, Date/Time, Numeric
    ''' and Integer are renamed (both numeric names give Number) and the others keep their names.
    ''' Any name not listed gives an empty string, which callers receive as the type.
    ''' </summary>
    Public Function GetEquivalentSharePointDataType(ByVal strOutlookDataType As String) As String
        Dim strDataType As String = ""
        Select Case strOutlookDataType
            Case "Yes/No"
                strDataType = "Boolean"
            Case "Text"
                strDataType = "Text"
            Case "Date/Time"
                strDataType = "DateTime"
            Case "Numeric", "Integer"
                strDataType = "Number"
            Case "Currency"
                strDataType = "Currency"
            Case "Note"
                strDataType = "Note"
            Case "Choice"
                strDataType = "Choice"
            Case "User"
                strDataType = "User"
            Case "LookupMulti"
                strDataType = "LookupMulti"
        End Select
        GetEquivalentSharePointDataType = strDataType
    End Function

    ''' <summary>
    ''' Builds a Method element that defines a Choice column with its options. VarList must be an
    ''' array, since UBound is called on it; an empty array (UBound of -1) leaves out the CHOICES
    ''' block, and a value that is not an array sends control to the handler.
    ''' </summary>
    Public Function ChoicesValuesSP(ByVal strName As String, ByVal strDisplayName As String, ByVal VarList As Object) As String
        'This will bring the choice options into SharePoint. For now items will not be removed
        'Visible column names possible choices:
        ' ProblemCategory
        ' ProblemStatus
        ' ProblemType
        'VarList is actually an array
        Dim blnFillInChoice As Boolean = False
        'this determines whether the choices need to be case sensitive or not
        On Error GoTo ChoicesFields_Error

        'Assign which list might use fill in capabilities
        If GetSharePointFieldName("ProblemCategory") = strName Then
            blnFillInChoice = True
        ElseIf GetSharePointFieldName("ProblemType") = strName Then
            blnFillInChoice = True
        ElseIf GetSharePointFieldName("ProblemStatus") = strName Then
            blnFillInChoice = True
        End If

        Dim strMakeFillIn As String
        If blnFillInChoice Then
            strMakeFillIn = "FillInChoice=*TRUE*"
        Else
            strMakeFillIn = "FillInChoice=*FALSE*"
        End If
        Dim Var As String
        Dim strBody As String
        strBody = "<Method ID=*1*>"
        strBody = strBody & "<Field Type=*Choice* Name=*" & strName & "* DisplayName=*" & strDisplayName & "* " & strMakeFillIn & " Required=*FALSE* >"
        ' Example: VarList of "Open" and "R&D" gives
        ' <CHOICES><CHOICE>Open</CHOICE><CHOICE>R&amp;D</CHOICE></CHOICES>. Each element is
        ' converted to String by the For Each and encoded before it is appended.
        If UBound(VarList) <> -1 Then
            strBody = strBody & "<CHOICES>"
            For Each Var In VarList
                strBody = strBody & "<CHOICE>" & fncHTMLEncode(Var) & "</CHOICE>"
            Next Var
            strBody = strBody & "</CHOICES>"
        End If
        strBody = strBody & "</Field></Method>"

        ' Done last, so the asterisks around every attribute value written above become double
        ' quotes in one pass.
        ChoicesValuesSP = Replace(strBody, "*", Chr(34))

        Exit Function
ChoicesFields_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.ChoicesFields")
    End Function

    ''' <summary>
    ''' Builds a Method element for a ten-line, optional Note column: full HTML rich text by
    ''' default, or plain text when blnPlainNote is True. Unlike the Note branch of NewFieldSP it
    ''' always sends Name as well as DisplayName.
    ''' </summary>
    Public Function NoteFieldRTF(ByVal strName As String, ByVal strDisplayName As String, Optional ByVal blnPlainNote As Boolean = False) As String
        'Note fields can be HTML, enhanced richtext, plain text etc
        On Error GoTo NoteFieldRTF_Error
        Dim strBody As String = "<Method ID=*1*>"
        If blnPlainNote = False Then
            strBody = strBody & "<Field Type=*Note* Name=*" & strName & "* DisplayName=*" & strDisplayName & "* RichText=*TRUE* RichTextMode=*FullHtml* NumLines=*10* Required=*FALSE* />"
        Else
            strBody = strBody & "<Field Type=*Note* Name=*" & strName & "* DisplayName=*" & strDisplayName & "* RichText=*FALSE* NumLines=*10* Required=*FALSE* />"
        End If
        strBody = strBody & "</Method>"
        NoteFieldRTF = Replace(strBody, "*", Chr(34))

        Exit Function

NoteFieldRTF_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.NoteFieldRTF")
    End Function

    ''' <summary>
    ''' Defines an optional multi-value lookup column on the same list (List="Self") that shows the
    ''' column mapped to Subject, so picked items appear by their subject. Name and StaticName both
    ''' take strName.
    ''' </summary>
    Public Function LookUpFieldMultipleValues(ByVal strName As String, ByVal strDisplayName As String) As String
        On Error GoTo LookUpFieldMultipleValues_Error
        Dim strBody As String = "<Method ID=*1*>"
        Dim strListFieldValue As String
        strListFieldValue = GetSharePointFieldName("Subject")
        strBody = strBody & "<Field Type=*LookupMulti* Name=*" & strName & "* DisplayName=*" & strDisplayName & "* Required=*FALSE* Mult=*TRUE* List=*Self* ShowField=*" & strListFieldValue & "* StaticName=*" & strName & "* />"
        strBody = strBody & "</Method>"

        LookUpFieldMultipleValues = Replace(strBody, "*", Chr(34))
        Exit Function
LookUpFieldMultipleValues_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.LookUpFieldMultipleValues")
    End Function

    ''' <summary>
    ''' This creates the XML needed to create a field in SharePoint List
    ''' </summary>
    ''' <param name="FieldName"></param>
    ''' <param name="DataType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NewFieldSP(ByVal FieldName As String, ByVal DataType As String, Optional ByVal ID As Integer = 1, Optional ByVal blnSameNameAndDisplayName As Boolean = False, Optional ByVal blnPlainNote As Boolean = False) As String
        Dim strMatchNameDisplayParam As String = ""

        If blnSameNameAndDisplayName Then
            strMatchNameDisplayParam = " Name=*" & FieldName & "*"
        End If

        On Error GoTo NewField_Error
        Dim strBody As String = "<Method ID=*" & ID & "*>"

        If DataType = "LookupMulti" Then
            Dim strListFieldValue As String
            ' The lookup displays whichever column the current mapping gives for Subject, the same
            ' choice LookUpFieldMultipleValues makes.
            strListFieldValue = GetSharePointFieldName("Subject")
            strBody = strBody & "<Field Type=*LookupMulti* DisplayName=*" & FieldName & "* Required=*FALSE* Mult=*TRUE* List=*Self* ShowField=*" & strListFieldValue & "* StaticName=*" & FieldName & "* Name=*" & FieldName & "* />"
        ElseIf DataType = "Note" Then
            'enhance the note field to be able to do richtext
            'Note fields can be HTML, enhanced richtext, plain text etc
            Dim strNoteFieldRTF As String
            ' Rich text with full HTML is the default; plain notes drop RichTextMode entirely
            ' rather than setting a different mode.
            If blnPlainNote = False Then
                strNoteFieldRTF = "RichText=*TRUE* RichTextMode=*FullHtml*"
            Else
                strNoteFieldRTF = "RichText=*FALSE*"
            End If
            strBody = strBody & "<Field Type=*Note* " & strMatchNameDisplayParam & " DisplayName=*" & FieldName & "* " & strNoteFieldRTF & " Required=*FALSE* />"
        Else
            ' Other types are created deletable and unsealed. Example: ("Priority", "Number")
            ' without the name flag gives <Method ID="1"><Field Type="Number"
            ' DisplayName="Priority" AllowDeletion="TRUE" Sealed="FALSE" /></Method>.
            strBody = strBody & "<Field Type=*" & DataType & "*" & strMatchNameDisplayParam & " DisplayName=*" & FieldName & "* AllowDeletion=*TRUE* Sealed=*FALSE* />"
        End If

        strBody = strBody & "</Method>"

        NewFieldSP = Replace(strBody, "*", Chr(34))
        Exit Function
NewField_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.NewField")
    End Function

    ''' <summary>
    ''' Reads a whole file into memory as a byte array, sized from FileInfo.Length, so it can be
    ''' passed to AddAttachment. On any failure, such as a missing file or a length too large for
    ''' CInt, the handler closes the stream if one was opened, shows a message box and the function
    ''' returns Nothing.
    ''' </summary>
    Public Function FileToByte(ByVal fname As String) As Byte()
        'This converts the file to byte array, so that it can be used in SharePoint attachment area
        On Error GoTo FileToByte_Error

        Dim fi As New System.IO.FileInfo(fname)
        Dim numBytes As Long
        numBytes = fi.Length


        Dim fs As System.IO.FileStream
        fs = New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
        Dim br As System.IO.BinaryReader
        br = New System.IO.BinaryReader(fs)

        ' ReadBytes returns fewer bytes than requested only if the stream ends early, for example
        ' when the file shrank after its length was read.
        Dim data As Byte() = br.ReadBytes(CInt(numBytes))

        br.Close()
        fs.Close()
        Return data
FileToByte_Error:
        If Not fs Is Nothing Then fs.Close()
        MsgBox("File error: " & Err.Description)
    End Function

    ''' <summary>
    ''' Escapes only &amp;, &lt; and &gt; for XML element text; quotes pass through unchanged. The
    ''' ampersand is replaced first so the entities added by the next two lines are not escaped a
    ''' second time. Example: "a&lt;b&amp;c" becomes "a&amp;lt;b&amp;amp;c".
    ''' </summary>
    Public Function fncHTMLEncode(ByVal strToEncode As String) As String
        On Error Resume Next
        Dim strBody As String
        strBody = strToEncode
        strBody = Replace(strBody, "&", "&amp;")
        strBody = Replace(strBody, "<", "&lt;")
        strBody = Replace(strBody, ">", "&gt;")
        fncHTMLEncode = strBody
        Err.Clear()
    End Function

    ''' <summary>
    ''' Builds one Field element of an update batch with its value escaped by fncHTMLEncode; the
    ''' field name is inserted as given. Example: ("Title", "R&amp;D &lt;x&gt;") gives &lt;Field
    ''' Name ="Title"&gt;R&amp;amp;D &amp;lt;x&amp;gt;&lt;/Field&gt;.
    ''' </summary>
    Public Function fncAddField(ByVal strFieldName As String, ByVal strValue As String) As String
        Dim strField As String = "<Field Name ="
        strField = strField & Chr(34) & strFieldName & Chr(34) & ">"
        strField = strField & fncHTMLEncode(strValue)
        strField = strField & "</Field>"
        fncAddField = strField
    End Function

    'Update the parameters for connection to SharePoint Lists
    Public Function AssignSharePointPathAndName(ByVal objSharePoint As cSharePointConnection) As Boolean
        On Error GoTo AssignSharePointPathAndName_Error

        Dim blnPathNameSame As Boolean = False
        With objSharePoint
            ' The comparison is made before the assignments below, so it sees the connection's
            ' previous target. Example: a stored path "/Site" and a selected "/site" with the same
            ' list name count as the same.
            If LCase(.ServerPath) = LCase(objSelectedConfigureList.ListSiteURL) And LCase(.ListName) = LCase(objSelectedConfigureList.ListName) Then
                blnPathNameSame = True
            End If

            .ServerPath = objSelectedConfigureList.ListSiteURL
            .ListName = objSelectedConfigureList.ListName
            .ListGUID = objSelectedConfigureList.ListGUID
        End With

        AssignSharePointPathAndName = blnPathNameSame

        Exit Function

AssignSharePointPathAndName_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.AssignSharePointPathAndName")
    End Function

    ''' <summary>
    ''' Sends one Update command for an existing item with the body field and any optional pairs
    ''' given, then uploads attachments. Returns the ows_ID read back from the response, an empty
    ''' string when connecting fails or no ID came back, and no value at all when objBodyNamePair is
    ''' missing or no field was added.
    ''' </summary>
    Public Function UpdateCaseBodyInSharePoint(ByVal strReportID As String, ByVal objBodyNamePair As cNameValuePair, Optional ByVal ProblemStatusNamePairValue As cNameValuePair = Nothing _
        , Optional ByVal ResolvedNamePair As cNameValuePair = Nothing, Optional ByVal ResolvedDateNamePairValue As cNameValuePair = Nothing _
        , Optional ByVal TimeSpentNamePairValue As cNameValuePair = Nothing, Optional ByVal dicAttachments As Dictionary(Of String, cNameValuePair) = Nothing) As String
        'This function which update the ticket only based on body. Current use applies to reverse SLA where the customer response is captured back
        On Error GoTo UpdateCaseBodyInSharePoint_Error
        If objBodyNamePair Is Nothing Then
            Exit Function
        End If

        Dim XMLNode As Xml.XmlNode
        Dim XMLAttr As Xml.XmlAttribute
        Dim NodeXML As Xml.XmlNode
        Dim strItemXML As String = ""
        Dim strNewCaseID As String = ""
        Dim blnUpdateFields As Boolean
        Dim strListName As String
        Dim strListGUID As String
        Dim strEffectiveList As String
        ' Points objSharePoint at the selected list before its list name and GUID are read.
        If ConnectToSharePointListCommonCode() = False Then
            Return ""
        End If
        strListName = objSharePoint.ListName
        strListGUID = objSharePoint.ListGUID
        ' The GUID is used as the list identifier for the attachment calls; the list name only
        ' when no GUID is stored.
        If strListGUID <> "" Then
            strEffectiveList = strListGUID
        Else
            strEffectiveList = strListName
        End If
        Dim strValue As String = objBodyNamePair.FieldValue

        ' Set by each field added, so a blank body with no optional pair sends no update.
        blnUpdateFields = False
        On Error GoTo UpdateCaseBodyInSharePoint_Error
        If objSharePoint Is Nothing = False Then
            ' Only the Method tag has its quotes converted; the ID field appended next keeps
            ' single quotes, which XML accepts just as well.
            strItemXML = Replace("<Method ID='1' Cmd='Update'>", "'", Chr(34))
            strItemXML = strItemXML & "<Field Name='ID'>" & strReportID & "</Field>"
            'update case body
            If Not objBodyNamePair Is Nothing Then
                If Trim(objBodyNamePair.FieldValue) <> "" Then
                    ' Every occurrence of CASE_ID_CID in the body is replaced by strReportID
                    ' before encoding. Example: body "Ref **X**" with report ID "42" is sent as
                    ' "Ref 42". A body that is empty or only spaces is left out of the batch.
                    strItemXML = strItemXML & fncAddField(objBodyNamePair.FieldName, Replace(objBodyNamePair.FieldValue, CASE_ID_CID, strReportID))
                    blnUpdateFields = True
                End If
            End If
            If ProblemStatusNamePairValue Is Nothing = False Then
                strItemXML = strItemXML & fncAddField(ProblemStatusNamePairValue.FieldName, ProblemStatusNamePairValue.FieldValue)
                blnUpdateFields = True
            End If
            If ResolvedNamePair Is Nothing = False Then
                strItemXML = strItemXML & fncAddField(ResolvedNamePair.FieldName, ResolvedNamePair.FieldValue)
                blnUpdateFields = True
            End If
            If ResolvedDateNamePairValue Is Nothing = False Then
                strItemXML = strItemXML & fncAddField(ResolvedDateNamePairValue.FieldName, ResolvedDateNamePairValue.FieldValue)
                blnUpdateFields = True
            End If
            If TimeSpentNamePairValue Is Nothing = False Then
                strItemXML = strItemXML & fncAddField(TimeSpentNamePairValue.FieldName, TimeSpentNamePairValue.FieldValue)
                blnUpdateFields = True
            End If
            strItemXML = strItemXML & "</Method>"

            If blnUpdateFields = False Then Exit Function
            XMLNode = objSharePoint.UpdateListItems(strItemXML)
            If XMLNode Is Nothing = False Then
                If XMLNode.HasChildNodes Then
                    If XMLNode.FirstChild.HasChildNodes Then
                        ' The updated row is read from the second child of the first child of the
                        ' response, and its ows_ID attribute gives the item ID. If that child is
                        ' missing, the access raises an error and the handler runs.
                        For Each XMLAttr In XMLNode.FirstChild.ChildNodes(1).Attributes
                            If XMLAttr.Name = "ows_ID" Then
                                strNewCaseID = XMLAttr.Value
                                Exit For
                            End If
                        Next XMLAttr
                    End If
                End If

                ' Attachments are uploaded only after the server answered with an ID; they are
                ' attached to strReportID, the ID that was sent.
                If strNewCaseID = "" = False Then
                    'Add in attachments if required
                    If dicAttachments Is Nothing = False Then
                        ' Passing "Update" makes AttachFilesToSharePointItem skip files whose
                        ' names the item already has attached.
                        Call AttachFilesToSharePointItem("Update", strEffectiveList, strReportID, dicAttachments)
                    End If
                End If

            End If

            UpdateCaseBodyInSharePoint = strNewCaseID
        End If

Done:
        XMLNode = Nothing
        XMLAttr = Nothing
        Exit Function

UpdateCaseBodyInSharePoint_Error:
        ' The batch XML is appended to the error text so the exact request that failed reaches the
        ' handler.
        subGlobalErrorHandler(Err.Description & vbCrLf & vbCrLf & strItemXML, Err.Number, Erl(), "SharePoint.UpdateCaseBodyInSharePoint")
    End Function

    ''' <summary>
    ''' Sends one Delete command for strCaseID and returns True when the first child of the response
    ''' result holds 0x00000000 or 0x81020016; any other code, no response, or a failed connection
    ''' gives False. strCaseID is passed ByRef but never changed here.
    ''' </summary>
    Public Function DeleteItemFromSharePoint(ByRef strCaseID As String) As Boolean
        Dim retNode As Xml.XmlNode
        Dim XMLAttr As Xml.XmlAttribute
        Dim strItemXML As String = ""
        Dim blnTicketDeleted As Boolean
        Dim strListName As String
        Dim strListGUID As String
        Dim strEffectiveList As String
        Dim strResult As String
        DeleteItemFromSharePoint = False
        If ConnectToSharePointListCommonCode() = False Then
            Exit Function
        End If
        strListName = objSharePoint.ListName
        strListGUID = objSharePoint.ListGUID
        If strListGUID <> "" Then
            strEffectiveList = strListGUID
        Else
            strEffectiveList = strListName
        End If
        On Error GoTo DeleteItemFromSharePoint_Error
        If objSharePoint Is Nothing = False Then
            strItemXML = Replace("<Method ID='1' Cmd='Delete'>", "'", Chr(34))
            strItemXML = strItemXML & "<Field Name='ID'>" & strCaseID & "</Field>"
            strItemXML = strItemXML & "</Method>"
            retNode = objSharePoint.UpdateListItems(strItemXML)
            If retNode Is Nothing = False Then
                If retNode.HasChildNodes Then
                    If retNode.FirstChild.HasChildNodes Then
                        strResult = retNode.FirstChild.ChildNodes(0).InnerText

                        ' Both codes count as deleted, so deleting an item that is already gone
                        ' still returns True.
                        If strResult = "0x00000000" Then
                            blnTicketDeleted = True
                        ElseIf strResult = "0x81020016" Then
                            blnTicketDeleted = True
                        Else
                            blnTicketDeleted = False
                        End If
                    End If
                End If
            End If
        End If
Done:
        DeleteItemFromSharePoint = blnTicketDeleted
        retNode = Nothing
        XMLAttr = Nothing
        Exit Function

DeleteItemFromSharePoint_Error:
        subGlobalErrorHandler(Err.Description & vbCrLf & vbCrLf & strItemXML, Err.Number, Erl(), "SharePoint.DeleteItemFromSharePoint")
    End Function

    ''' <summary>
    ''' Runs one New, Update or Delete batch against the connected list and returns the item ID from
    ''' ows_ID, "-1" after a successful delete, the server's error code text after a failed delete,
    ''' or an empty string when nothing came back. For New and Update each pair in dicFieldsToUpdate
    ''' becomes one Field element, in dictionary order. ActionMode is ByRef because an Update that
    ''' returns no ID is retried once as New and the caller's variable is left as "New".
    ''' </summary>
    Public Function PerformSharePointOperation(ByRef ActionMode As String, ByVal dicFieldsToUpdate As Dictionary(Of String, cNameValuePair), ByRef dictAttachments As Dictionary(Of String, cNameValuePair), Optional ByVal strReportID As String = "0", Optional ByRef dictAttachmentsToRemove As Dictionary(Of String, cNameValuePair) = Nothing) As String

        Dim XMLNode As Xml.XmlNode
        Dim XMLAttr As Xml.XmlAttribute
        Dim objField As cNameValuePair
        Dim strResult As String
        Dim strItemXML As String = ""
        Dim strNewCaseID As String
        Dim strListName As String
        Dim strListGUID As String
        Dim strEffectiveList As String
        Dim intAttempts As Integer
        strNewCaseID = ""

        If ConnectToSharePointListCommonCode() = False Then
            Return ""
        End If
        strListName = objSharePoint.ListName
        strListGUID = objSharePoint.ListGUID
        If strListGUID <> "" Then
            strEffectiveList = strListGUID
        Else
            strEffectiveList = strListName
        End If
        On Error GoTo SharePointOperation_Error:
        If objSharePoint Is Nothing = False Then
' Jump target for the retry; the batch is rebuilt from scratch on each pass, so a retried New
' carries no ID field.
tryAgain:
            If ActionMode = "New" Then
                strItemXML = Replace("<Method ID='1' Cmd='New'>", "'", Chr(34))
            ElseIf ActionMode = "Update" Then
                strItemXML = Replace("<Method ID='1' Cmd='Update'>", "'", Chr(34))
                strItemXML = strItemXML & "<Field Name='ID'>" & strReportID & "</Field>"
            ElseIf ActionMode = "Delete" Then
                strItemXML = Replace("<Method ID='1' Cmd='Delete'>", "'", Chr(34))
                strItemXML = strItemXML & "<Field Name='ID'>" & strReportID & "</Field>"
            End If

            If ActionMode <> "Delete" Then
                'For New & Update
                For Each objField In dicFieldsToUpdate.Values
                    strItemXML = strItemXML & fncAddField(objField.FieldName, objField.FieldValue)
                Next objField
            End If
            strItemXML = strItemXML & "</Method>"
            ' One web service call per pass; the response is read by child position rather than by
            ' element name.
            XMLNode = objSharePoint.UpdateListItems(strItemXML)
            If XMLNode Is Nothing = False Then
                If XMLNode.HasChildNodes Then
                    If XMLNode.FirstChild.HasChildNodes Then
                        If ActionMode = "New" Then
                            'new item
                            If XMLNode.FirstChild.ChildNodes(2) Is Nothing Then
                                MsgBox("Recent changes in the 'Team Setting > Advanced Team Options' have modified the existing Mappings between required fields." & vbCrLf & vbCrLf & _
                                       "Update the mapping configurations of '" & objSharePoint.ListName & "' (" & objSharePoint.ServerPath & ")  list in 'Team Settings > Configure SharePoint Ticket Lists' and try again!", MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
                                PerformSharePointOperation = ""
                                Exit Function
                            End If
                            On Error GoTo SharePointOperation_Error
                            ' For New the created row is read from the third child position, while
                            ' Update below reads the second.
                            For Each XMLAttr In XMLNode.FirstChild.ChildNodes(2).Attributes
                                If XMLAttr.Name = "ows_ID" Then
                                    strNewCaseID = XMLAttr.Value
                                    Exit For
                                End If
                            Next XMLAttr
                        ElseIf ActionMode = "Update" Then
                            For Each XMLAttr In XMLNode.FirstChild.ChildNodes(1).Attributes
                                If XMLAttr.Name = "ows_ID" Then
                                    strNewCaseID = XMLAttr.Value
                                    Exit For
                                End If
                            Next XMLAttr
                        ElseIf ActionMode = "Delete" Then
                            ' For Delete the first child holds the result code as text and, when
                            ' the code is not a success, the second child holds the server's
                            ' message, which is shown to the user.
                            strNewCaseID = XMLNode.FirstChild.ChildNodes(0).InnerText

                            If strNewCaseID = "0x00000000" Then
                                'deleted successfully
                                strNewCaseID = "-1"
                            ElseIf strNewCaseID = "0x81020016" Then
                                'item no longer exists
                                strNewCaseID = "-1"
                            Else
                                'V4.7.6: Perhaps due to some locking issues at SharePoint end
                                Dim strErrorMessage As String
                                strErrorMessage = XMLNode.FirstChild.ChildNodes(1).InnerText
                                MsgBox(strErrorMessage & vbCrLf & "(Error Code: " & strNewCaseID & ")", MsgBoxStyle.Information, "Team KnowledgeBase Helper")
                            End If
                        End If
                    End If
                End If
            End If

            If ActionMode = "Delete" Then
                'Do nothing here
            ElseIf strNewCaseID = "" And ActionMode = "Update" Then
                If intAttempts >= 1 Then GoTo Skip
                ActionMode = "New"
                intAttempts += 1
                GoTo tryAgain
            End If
Skip:
            ' The return value is set before the attachment work, so an error there still leaves
            ' the ID as the function's result.
            PerformSharePointOperation = strNewCaseID
            'before bailing out, in case attachments included, then attach them to the case
            On Error GoTo SharePointOperation_Error
            If strNewCaseID <> "" Then
                If dictAttachments Is Nothing = False Then
                    If dictAttachments.Count > 0 Then
                        ' ActionMode is passed on, so after a fallback to New the check against
                        ' existing attachments in AttachFilesToSharePointItem is skipped.
                        AttachFilesToSharePointItem(ActionMode, strEffectiveList, strNewCaseID, dictAttachments)
                    End If
                End If
                'V4.7.6:
                If dictAttachmentsToRemove Is Nothing = False Then
                    If dictAttachmentsToRemove.Count > 0 Then
                        ' RemoveFilesFromSharePointItem acts only for Update, so after a fallback
                        ' to New nothing is removed.
                        RemoveFilesFromSharePointItem(ActionMode, strEffectiveList, strNewCaseID, dictAttachmentsToRemove)
                    End If
                End If
            End If
        End If
Done:
        XMLNode = Nothing
        XMLAttr = Nothing
        Exit Function

SharePointOperation_Error:
        subGlobalErrorHandler(Err.Description & vbCrLf & vbCrLf & strItemXML, Err.Number, Erl(), "SharePoint.SharePointOperation")
    End Function

    ''' <summary>
    ''' Uploads each attachment in dictAttachments to item strID of list ListID, which may be a GUID
    ''' or a list name. Keys are expected to be lowercase file names, as CopyAttachmentsToTicket
    ''' stores them. The dictionary is a reference type, so entries removed here are also gone from
    ''' the caller's dictionary. A local file is deleted after use only when its CID is empty.
    ''' </summary>
    Public Sub AttachFilesToSharePointItem(ByVal iOperationMode As String, ByVal ListID As String, ByVal strID As String, ByVal dictAttachments As Dictionary(Of String, cNameValuePair))
        'This attaches files to the SharePoint item

        On Error GoTo AttachFilesToSharePointItem_Error

        Dim fName As String
        Dim [cType] As Integer
        Dim fPath As String
        Dim colAttachment As Dictionary(Of String, cNameValuePair)
        Dim key As String
        Dim objAttachment As cNameValuePair

        ' For Update the item's current attachments are fetched first; an incoming entry whose key
        ' equals the lower-cased name fncGetFileName returns for an existing attachment is dropped
        ' instead of uploaded again, and its local file deleted when its CID is empty.
        If iOperationMode = "Update" Then
            Dim objAttachmentCollection As Xml.XmlNode = objSharePoint.objSOAPLists.GetAttachmentCollection(ListID, strID)
            If objAttachmentCollection.HasChildNodes Then
                Dim objAttachmentChildNode As Xml.XmlNode
                Dim strFileNameToRemove As String
                For Each objAttachmentChildNode In objAttachmentCollection.ChildNodes
                    strFileNameToRemove = LCase(fncGetFileName(objAttachmentChildNode.InnerText))
                    If dictAttachments.ContainsKey(strFileNameToRemove) Then
                        On Error Resume Next
                        objAttachment = dictAttachments.Item(strFileNameToRemove)
                        Err.Clear()
                        If objAttachment Is Nothing = False Then
                            'only files which have been cut to the KB folder should be deleted
                            If objAttachment.CID = "" Then
                                On Error Resume Next
                                My.Computer.FileSystem.DeleteFile(objAttachment.FieldValue)
                                Err.Clear()
                            End If
                        End If

                        ' Removal is safe inside this loop because the loop walks the server's
                        ' node list, not the dictionary; the dictionary is enumerated only
                        ' afterwards.
                        dictAttachments.Remove(strFileNameToRemove)
                    End If
                Next objAttachmentChildNode
            End If
        End If
        On Error GoTo AttachFilesToSharePointItem_Error

        If dictAttachments.Count > 0 Then
            Dim strFileName As String
            For Each objAttachment In dictAttachments.Values
                ' Entries whose saved path no longer exists on disk are skipped without any
                ' message.
                If My.Computer.FileSystem.FileExists(objAttachment.FieldValue) Then

                    ' The name sent to the server is taken from the saved path rather than from
                    ' the lowercase key, so the attachment keeps the casing it was saved with.
                    strFileName = My.Computer.FileSystem.GetName(objAttachment.FieldValue)

                    On Error Resume Next
                    ' Upload errors are not passed back to the caller; the local copy is then kept.
                    objSharePoint.objSOAPLists.AddAttachment(ListID, strID, strFileName, FileToByte(objAttachment.FieldValue))
                    'only files which have been cut to the KB folder should be deleted
                    If objAttachment.CID = "" And Err.Number = 0 Then
                        On Error Resume Next
                        My.Computer.FileSystem.DeleteFile(objAttachment.FieldValue)
                        Err.Clear()
                    End If
                End If
            Next objAttachment
        End If

        Exit Sub
AttachFilesToSharePointItem_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.AttachFilesToSharePointItem")
    End Sub

    'V4.7.7: This function will remove files from SharePoint Item
    Public Sub RemoveFilesFromSharePointItem(ByVal iOperationMode As String, ByVal ListID As String, ByVal strID As String, ByVal dictAttachmentsToRemove As Dictionary(Of String, cNameValuePair))
        'This removes files from the SharePoint item
        On Error GoTo RemoveFilesFromSharePointItem_Error

        Dim fName As String
        Dim [cType] As Integer
        Dim fPath As String
        Dim key As String
        Dim objAttachment As cNameValuePair

        If iOperationMode = "Update" Then

            On Error GoTo RemoveFilesFromSharePointItem_Error

            If dictAttachmentsToRemove.Count > 0 Then
                Dim strFileName As String
                For Each objAttachment In dictAttachmentsToRemove.Values
                    strFileName = objAttachment.FieldValue
                    'Remove file. However it doesn't remove if attachment is same. SharePoint removes attachments with same name automatically
                    On Error Resume Next
                    objSharePoint.objSOAPLists.DeleteAttachment(ListID, strID, strFileName)
                    Err.Clear()
                Next objAttachment
            End If
        End If

        Exit Sub

RemoveFilesFromSharePointItem_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.RemoveFilesFromSharePointItem")
    End Sub

    ''' <summary>
    ''' Saves every attachment of a late-bound item (any object with an Attachments collection,
    ''' which Option Strict Off allows) into a new temporary folder and adds one pair per saved file
    ''' to dictAttachments, keyed by lowercase file name. Each pair holds the saved path in
    ''' FieldValue, the file name in FieldName and the trimmed field value as CID. Returns the
    ''' folder path, or an empty string when the source is Nothing or has no Attachments member.
    ''' </summary>
    Public Function CopyAttachmentsToTicket(ByRef ouiSource As Object, ByRef dictAttachments As Dictionary(Of String, cNameValuePair)) As String

        Dim strFileName As String
        Dim strNewDir As String
        Dim objAttachment As Object
        Dim objAttachments As Object
        Dim strTempFolder As String = ""
        Dim strCID As String = ""

        Dim blnHasAttachments As Boolean = False
        Dim strOutlookFolderPath As String = ""
        Dim strAttachmentName As String = ""
        Dim strSaveAttachmentPath As String = ""

        On Error Resume Next
        If ouiSource Is Nothing Then
            CopyAttachmentsToTicket = ""
            Exit Function
        End If
        objAttachments = ouiSource.Attachments
        If Err.Number <> 0 Then
            Err.Clear()
            CopyAttachmentsToTicket = ""
            Exit Function
        End If

        ' The folder is TPOS_ followed by a number from GetRandom inside the user's temp folder;
        ' if a folder of that name exists it is deleted with its contents first so old files
        ' cannot mix in. Errors while preparing the folder are ignored.
        strNewDir = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) & "\TPOS_" & GetRandom(999999, 111111)
        On Error Resume Next
        If My.Computer.FileSystem.DirectoryExists(strNewDir) Then
            My.Computer.FileSystem.DeleteDirectory(strNewDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        My.Computer.FileSystem.CreateDirectory(strNewDir)

        Err.Clear()
        On Error GoTo CopyAttachmentsToCase_Error

        Dim objAttachmentPair As cNameValuePair

        If objAttachments.Count > 0 Then
            For Each objAttachment In objAttachments
                ' Set for every attachment, so each one is saved whether or not it has a CID.
                blnHasAttachments = True
                strCID = ""
                ' Trimmed so a value of only spaces counts as empty; ContainsEmbeddedImage and the
                ' delete rules in AttachFilesToSharePointItem act on whether CID is empty.
                strCID = Trim(objAttachment.Fields(&H3712001E))

                If strCID <> "" Then
                    blnHasAttachments = True
                End If

                If blnHasAttachments Then
                    objAttachmentPair = New cNameValuePair
                    On Error Resume Next
                    strAttachmentName = getSharePointFriendlyFileName(objAttachment.FileName)
                    ' A name an earlier attachment already took (e.g. "a#1.txt" and "a1.txt") gets a
                    ' number in front, so neither file overwrites the other.
                    Do While dictAttachments.ContainsKey(LCase(strAttachmentName))
                        strAttachmentName = dictAttachments.Count & "_" & strAttachmentName
                    Loop
                    ' Names are checked only against the dictionary; a file of the same name
                    ' already in the folder is deleted before saving.
                    strSaveAttachmentPath = strNewDir & "\" & strAttachmentName
                    If My.Computer.FileSystem.FileExists(strSaveAttachmentPath) Then My.Computer.FileSystem.DeleteFile(strSaveAttachmentPath)
                    ' Errors while naming and saving are ignored; the FileExists check below
                    ' decides whether the attachment is recorded.
                    objAttachment.SaveAsFile(strSaveAttachmentPath)
                    Err.Clear()

                    On Error GoTo CopyAttachmentsToCase_Error

                    ' Only files that actually reached the disk become pairs, so at this point
                    ' every pair points at an existing file.
                    If My.Computer.FileSystem.FileExists(strSaveAttachmentPath) Then
                        With objAttachmentPair
                            .FieldValue = strSaveAttachmentPath
                            .FieldName = strAttachmentName
                            .CID = strCID
                        End With
                        On Error Resume Next
                        If dictAttachments.ContainsKey(LCase(objAttachmentPair.FieldName)) = False Then
                            dictAttachments.Add(LCase(objAttachmentPair.FieldName), objAttachmentPair)
                        End If
                        Err.Clear()

                    End If
                End If

            Next
        End If

        ' The folder path is returned even when nothing was saved, and the folder stays on disk;
        ' saved files without a CID are removed later by AttachFilesToSharePointItem after upload.
        CopyAttachmentsToTicket = strNewDir

        objAttachment = Nothing
        objAttachments = Nothing

        Exit Function
CopyAttachmentsToCase_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.CopyAttachmentsToTicket")
    End Function

    ''' <summary>
    ''' Removes or replaces characters that SharePoint attachment names reject. Example: "Q&amp;A:
    ''' {v2}#1.txt" becomes "Q-A- (v2)1.txt", since # is dropped, &amp; and : become hyphens and
    ''' braces become parentheses. A double quote becomes a single quote.
    ''' </summary>
    Public Function getSharePointFriendlyFileName(ByVal strRawFileName As String) As String
        Dim strTempName As String
        strTempName = strRawFileName
        strTempName = Replace(strTempName, "~", "")
        strTempName = Replace(strTempName, "#", "")
        strTempName = Replace(strTempName, "%", "")
        strTempName = Replace(strTempName, "&", "-")
        strTempName = Replace(strTempName, "*", "")
        strTempName = Replace(strTempName, "{", "(")
        strTempName = Replace(strTempName, "}", ")")
        strTempName = Replace(strTempName, "|", "")
        strTempName = Replace(strTempName, "\", "")
        strTempName = Replace(strTempName, ":", "-")
        strTempName = Replace(strTempName, Chr(34), "'")
        strTempName = Replace(strTempName, "<", "")
        strTempName = Replace(strTempName, ">", "")
        strTempName = Replace(strTempName, "?", "")
        strTempName = Replace(strTempName, "/", "")
        getSharePointFriendlyFileName = strTempName
    End Function

    ''' <summary>
    ''' Runs GetValidWindowsFileName under this module's error handler; on an error the handler runs
    ''' and the result is left unassigned.
    ''' </summary>
    Public Function TransformToValidFileName(ByVal strRawName As String) As String
        On Error GoTo TransformToValidFileName_Error
        Return GetValidWindowsFileName(strRawName)
TransformToValidFileName_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.TransformToValidFileName")
    End Function

    ''' <summary>
    ''' Removes characters Windows forbids in file names and turns colons into hyphens. Example:
    ''' "Re: Q1/Q2?" becomes "Re- Q1Q2". A name left empty is replaced by a number from GetRandom,
    ''' converted to text.
    ''' </summary>
    Public Function GetValidWindowsFileName(ByVal strRawFileName As String) As String
        Dim strRes As String
        strRes = Replace(strRawFileName, ":", "-")
        strRes = Replace(strRes, "?", "")
        strRes = Replace(strRes, "/", "")
        strRes = Replace(strRes, "\", "")
        strRes = Replace(strRes, "*", "")
        strRes = Replace(strRes, "<", "")
        strRes = Replace(strRes, ">", "")
        strRes = Replace(strRes, "|", "")
        strRes = Replace(strRes, Chr(34), "")
        strRes = Replace(strRes, """", "")
        If strRes = "" Then
            strRes = GetRandom(100000, 999999)
        End If
        GetValidWindowsFileName = strRes
    End Function

    ''' <summary>
    ''' Returns True at the first pair with a non-empty CID; an empty dictionary gives False, and a
    ''' Nothing dictionary reaches the handler and also gives False.
    ''' </summary>
    Public Function ContainsEmbeddedImage(ByVal dicAttachments As Dictionary(Of String, cNameValuePair)) As Boolean
        'This checks whether there are any attachments with CID to determine whether there is an embedded image
        On Error GoTo ContainsEmbeddedImage_Error
        Dim objAttachment As cNameValuePair
        For Each objAttachment In dicAttachments.Values
            If objAttachment.CID <> "" Then
                ContainsEmbeddedImage = True
                Exit For
            End If
        Next

        Exit Function
ContainsEmbeddedImage_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.ContainsEmbeddedImage")
    End Function

    'Gets the XML needed for the Query
    Public Function GetSharePointFieldXML(ByVal strField As String) As String
        Return Replace("<FieldRef Name=*" & strField & "*/>", "*", Chr(34))
    End Function

    ''' <summary>
    ''' Pass a sharepoint ticket ID. Return its body
    ''' </summary>
    ''' <param name="strID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetIssueBodyFromSharepointItem(ByVal strID As String, Optional ByRef blnTicketDoesNotExist As Boolean = False) As String

        On Error GoTo GetIssueBodyFromSharepointItem_Error
        Dim strResult As String = ""

        Dim strFields As String
        Dim strWhereClause As String
        Dim objItem As Xml.XmlNode
        Dim objRow As Xml.XmlNode
        Dim objAttribute As Xml.XmlAttribute
        Dim strAttribute As String
        Dim lCount As Long
        Dim blnOK As Boolean = False
        'V4.6: Resolution of Ticket Diagnosis - blnOK

        If ConnectToSharePointListCommonCode() = False Then
            Return ""
        End If

        '1. Build the query for pulling the ticket from SharePoint by ID
        strFields = "<FieldRef Name=*ID*></FieldRef>"

        'Get the relevant field name in SharePoint for the HTML BODY
        strFields = strFields & "<FieldRef Name=*" & GetSharePointFieldName("HTMLBody") & "*></FieldRef>"
        strFields = Replace(strFields, "*", Chr(34))

        '2. Build the where clause
        strWhereClause = "<Where><Eq>"
        strWhereClause = strWhereClause & "<FieldRef Name=" & Chr(34) & "ID" & Chr(34) & " />"
        strWhereClause = strWhereClause & "<Value Type=" & Chr(34) & "Counter" & Chr(34) & ">" & strID & "</Value>"
        strWhereClause = strWhereClause & "</Eq></Where>"

        '3. Run the query. Then get the values
        If objSharePoint.ServerPath <> "" Then
            objItem = objSharePoint.GetListItems(strFields, strWhereClause)

            If objItem Is Nothing Then
                blnTicketDoesNotExist = True
                Return ""
            End If

            ' An empty result is detected by searching the raw inner XML for ItemCount="0" rather
            ' than by parsing the count.
            If InStr(objItem.InnerXml, "ItemCount=" & Chr(34) & "0" & Chr(34)) > 0 Then
                blnTicketDoesNotExist = True
                Return ""
            End If

            'get values for each row of the item field, if there is any data 
            lCount = 0
            Dim strAttributeFindName As String
            ' Rows are taken from the second child node of the response. On each row the ows_
            ' prefix is stripped from attribute names and compared with the mapped body column;
            ' Exit For leaves only the attribute loop, so with several rows the last match wins.
            For Each objRow In objItem.ChildNodes(1).ChildNodes
                lCount = lCount + 1

                If objRow.Attributes Is Nothing = False Then
                    For Each objAttribute In objRow.Attributes
                        ' Get the expected field name
                        strAttributeFindName = Replace(objAttribute.Name, "ows_", "")
                        If strAttributeFindName = GetSharePointFieldName("HTMLBody") Then
                            strResult = objAttribute.Value
                            blnOK = True
                            Exit For
                        End If
                    Next
                End If
            Next objRow
        End If

        If blnOK = False Then
            strResult = "NIL"
        End If
        'return current body
        GetIssueBodyFromSharepointItem = strResult

        Exit Function

GetIssueBodyFromSharepointItem_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.GetIssueBodyFromSharepointItem")
    End Function

    ''' <summary>
    ''' This function just ensures the correct SharePoint field values have been set
    ''' </summary>
    Public Function ConnectToSharePointListCommonCode() As Boolean
        On Error GoTo ConnectToSharePointListCommonCode_Error
        Dim blnOK As Boolean = True

        If objSharePoint Is Nothing Then
            objSharePoint = New cSharePointConnection
        End If

        Dim blnPathNameSame As Boolean
        blnPathNameSame = AssignSharePointPathAndName(objSharePoint)

        ' Example: two calls in a row for the same list connect once; selecting a list on another
        ' site makes AssignSharePointPathAndName return False and forces ConnectLists.
        If objSharePoint.objSOAPLists Is Nothing Or blnPathNameSame = False Then
            blnOK = objSharePoint.ConnectLists(False)
        End If

        Return blnOK

ConnectToSharePointListCommonCode_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.ConnectToSharePointListCommonCode")
    End Function

    ''' <summary>
    ''' Used when you know the current ticket in Outlook is different to the currently connected list
    ''' </summary>
    ''' <param name="strSiteURL"></param>
    ''' <param name="strListName"></param>
    ''' <param name="strGUID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConnectToSharePointListCommonCode(ByVal strSiteURL As String, ByVal strListName As String, Optional ByVal strGUID As String = "") As Boolean
        On Error GoTo ConnectToSharePointListCommonCode_Error
        Dim blnOK As Boolean = True
        Dim blnSamePath As Boolean = True

        If objSharePoint Is Nothing Then
            objSharePoint = New cSharePointConnection
        End If

        'check settings against current one
        If LCase(objSharePoint.ServerPath) <> LCase(strSiteURL) Or LCase(objSharePoint.ListName) <> LCase(strListName) Then
            blnSamePath = False
            With objSharePoint
                .ServerPath = strSiteURL
                .ListName = strListName
                .ListGUID = strGUID
            End With
        End If

        If objSharePoint.objSOAPLists Is Nothing Or blnSamePath = False Then
            blnOK = objSharePoint.ConnectLists(False)
        End If

        Return blnOK

ConnectToSharePointListCommonCode_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.ConnectToSharePointListCommonCode 2")
    End Function

    'Here VarList() are simple strings, not name pairs as it uses the corresponding SharePoint field for the choice items
    Public Function populateFieldsToChoiceFieldSP(ByVal tCaseListSiteURL As String, ByVal tCaseListName As String, _
                                             ByVal tCaseListGUID As String, ByVal strChoiceSPField As String, ByVal strChoiceDisplayName As String _
                                             , ByVal VarList As Object) As Boolean
        'strChoiceSPField - the SharePoint value. Need to check for display name
        On Error GoTo populateFieldsToChoiceFieldSP_Error
        Dim blnPopulated As Boolean
        If ConnectToSharePointListCommonCode(tCaseListSiteURL, tCaseListName, tCaseListGUID) = False Then
            Exit Function
        End If
        On Error GoTo populateFieldsToChoiceFieldSP_Error
        If objSharePoint Is Nothing = False Then
            blnPopulated = objSharePoint.PopulateListValuesToChoiceField(strChoiceSPField, strChoiceDisplayName, VarList)
        End If

        Return blnPopulated

populateFieldsToChoiceFieldSP_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.populateFieldsToChoiceFieldSP")
    End Function

    'Here VarList() are simple strings, not name pairs as it uses the corresponding SharePoint field for the choice items
    Public Function populateFieldsToChoiceFieldSP(ByVal objSharePoint As cSharePointConnection, ByVal strChoiceSPField As String, ByVal strChoiceDisplayName As String _
                                                  , ByVal VarList As Object) As Boolean
        'strChoiceSPField - the SharePoint value. Need to check for display name
        On Error GoTo populateFieldsToChoiceFieldSP_Error
        Dim blnPopulated As Boolean = True
        If objSharePoint Is Nothing = False Then
            On Error GoTo populateFieldsToChoiceFieldSP_Error
            If objSharePoint Is Nothing = False Then
                populateFieldsToChoiceFieldSP = objSharePoint.PopulateListValuesToChoiceField(strChoiceSPField, strChoiceDisplayName, VarList)
            End If
        End If

        Exit Function

populateFieldsToChoiceFieldSP_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.populateFieldsToChoiceFieldSP")
    End Function

    ''' <summary>
    ''' Returns the value of the node's attribute named exactly ID; when there is no such attribute,
    ''' or the node is Nothing, the result is left unassigned.
    ''' </summary>
    Public Function GetListGUID(ByVal objResponse As Xml.XmlNode) As String
        On Error GoTo GetListGUID_Error
        Dim objAttribute As Xml.XmlAttribute
        On Error GoTo GetListGUID_Error
        If objResponse Is Nothing = False Then
            For Each objAttribute In objResponse.Attributes
                If objAttribute.Name = "ID" Then
                    GetListGUID = objAttribute.Value
                    Exit For
                End If
            Next objAttribute
        End If

        objAttribute = Nothing
        Exit Function
GetListGUID_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.GetListGUID")
    End Function

    ''' <summary>
    ''' The four logical fields a KB entry needs, compared after lower-casing, so "HTMLBody" and
    ''' "htmlbody" both count. UnMappedFieldsKB checks the same four names.
    ''' </summary>
    Public Function IsMandatoryFieldKB(ByVal strFieldName As String) As Boolean
        On Error GoTo IsMandatoryFieldKB_Error
        Select Case LCase(strFieldName)
            Case "subject", "htmlbody", "problemcategory", "problemtype"
                IsMandatoryFieldKB = True
            Case Else
                IsMandatoryFieldKB = False
        End Select
        Exit Function
IsMandatoryFieldKB_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.IsMandatoryFieldKB")
    End Function

    ''' <summary>
    ''' Lists, in a fixed order and comma separated, the user-facing names of required logical
    ''' fields missing from the mapping dictionary; an empty string means all four are mapped.
    ''' Example: with only ProblemCategory and ProblemType mapped it returns "KB Subject, KB
    ''' Solution".
    ''' </summary>
    Public Function UnMappedFieldsKB(ByVal objMappings As cMappings) As String
        On Error GoTo UnMappedFields_Error:
        Dim OK As Boolean = True
        Dim strUnMapped As String = ""
        'Do we have any Unmapped fields that can prevent the call?

        If Not objMappings.dicList.ContainsKey("Subject") Then
            strUnMapped = "KB Subject"
        End If
        If Not objMappings.dicList.ContainsKey("ProblemCategory") Then
            If strUnMapped <> "" Then
                strUnMapped = strUnMapped & ", Problem Category"
            Else
                strUnMapped = "Problem Category"
            End If
        End If
        If Not objMappings.dicList.ContainsKey("ProblemType") Then
            If strUnMapped <> "" Then
                strUnMapped = strUnMapped & ", Problem Type"
            Else
                strUnMapped = "Problem Type"
            End If
        End If
        If Not objMappings.dicList.ContainsKey("HTMLBody") Then
            If strUnMapped <> "" Then
                strUnMapped = strUnMapped & ", KB Solution"
            Else
                strUnMapped = "KB Solution"
            End If
        End If
        Return strUnMapped

UnMappedFields_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.UnMappedFieldsKB")
    End Function

    ''' <summary>
    ''' False - Not Resolved
    ''' True- Resolved
    ''' </summary>
    ''' <param name="strID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsSharePointTicketResolved(ByVal strID As String, Optional ByRef strTechAssignedTo As String = "") As Boolean
        On Error GoTo IsSharePointTicketResolved_Error:
        If ConnectToSharePointListCommonCode() = False Then
            Exit Function
        End If

        Dim strFields As String
        Dim strWhereClause As String
        Dim objItem As Xml.XmlNode
        Dim objRow As Xml.XmlNode
        Dim objAttribute As Xml.XmlAttribute
        Dim strAttribute As String
        Dim lCount As Long
        Dim strValue As String = ""
        Dim blnIsResolved As Boolean = False

        '1. Build the query for pulling the ticket from SharePoint by ID
        strFields = "<FieldRef Name=*ID*></FieldRef>"
        'Ticket status
        strFields = strFields & "<FieldRef Name=*" & GetSharePointFieldName("Resolved") & "*></FieldRef>"

        ' The assignee is requested in the same query, so one call returns both the status and the
        ' assigned user.
        strFields = strFields & "<FieldRef Name=*" & GetSharePointFieldName("AssignTo") & "*></FieldRef>"
        strFields = Replace(strFields, "*", Chr(34))

        '2. Build the where clause
        strWhereClause = "<Where><Eq>"
        strWhereClause = strWhereClause & "<FieldRef Name=" & Chr(34) & "ID" & Chr(34) & " />"
        strWhereClause = strWhereClause & "<Value Type=" & Chr(34) & "Counter" & Chr(34) & ">" & strID & "</Value>"
        strWhereClause = strWhereClause & "</Eq></Where>"

        '3. Run the query. Then get the values
        If objSharePoint.ServerPath <> "" Then
            objItem = objSharePoint.GetListItems(strFields, strWhereClause)

            If objItem Is Nothing Then
                Return False
            End If

            If InStr(objItem.InnerXml, "ItemCount=" & Chr(34) & "0" & Chr(34)) > 0 Then
                Return False
            End If

            'get values for each row of the item field, if there is any data 
            lCount = 0
            Dim strAttributeFindName As String
            For Each objRow In objItem.ChildNodes(1).ChildNodes
                lCount = lCount + 1

                If objRow.Attributes Is Nothing = False Then
                    For Each objAttribute In objRow.Attributes
                        ' Get the expected field name
                        strAttributeFindName = Replace(objAttribute.Name, "ows_", "")
                        ' Unlike the body lookup, the loop does not stop at a match, because both
                        ' columns are wanted from the same row.
                        If strAttributeFindName = GetSharePointFieldName("Resolved") Then
                            'ows_Resolved="0"
                            strValue = objAttribute.Value
                        ElseIf strAttributeFindName = GetSharePointFieldName("AssignTo") Then
                            strTechAssignedTo = GetSharePointUserNameFromDisplayFormat(objAttribute.Value)
                        End If
                    Next
                End If
            Next objRow
        End If

        If strValue = "0" Then
            blnIsResolved = False
        Else
            blnIsResolved = True
        End If

        'return current resolved status
        Return blnIsResolved

IsSharePointTicketResolved_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.IsSharePointTicketResolved")
    End Function

    ''' <summary>
    ''' Returns the numeric value of the mapped TimeSpent column for item strID, or 0 when
    ''' connecting fails, no response or zero items come back, the column is missing, or its text
    ''' cannot be converted.
    ''' </summary>
    Public Function GetExistingTimeSpentFromSharePointTicket(ByVal strID As String) As Double
        On Error GoTo GetExistingTimeSpentFromSharePointTicket_Error:
        If ConnectToSharePointListCommonCode() = False Then
            GetExistingTimeSpentFromSharePointTicket = 0
            Exit Function
        End If

        Dim strFields As String
        Dim strWhereClause As String
        Dim objItem As Xml.XmlNode
        Dim objRow As Xml.XmlNode
        Dim objAttribute As Xml.XmlAttribute
        Dim strAttribute As String
        Dim lCount As Long
        Dim dblTimeSpent As Double = 0
        Dim blnOK As Boolean = False

        '1. Build the query for pulling the ticket from SharePoint by ID
        strFields = "<FieldRef Name=*ID*></FieldRef>"

        'Get the relevant field name in SharePoint for the time spent
        strFields = strFields & "<FieldRef Name=*" & GetSharePointFieldName("TimeSpent") & "*></FieldRef>"
        strFields = Replace(strFields, "*", Chr(34))

        '2. Build the where clause
        strWhereClause = "<Where><Eq>"
        strWhereClause = strWhereClause & "<FieldRef Name=" & Chr(34) & "ID" & Chr(34) & " />"
        strWhereClause = strWhereClause & "<Value Type=" & Chr(34) & "Counter" & Chr(34) & ">" & strID & "</Value>"
        strWhereClause = strWhereClause & "</Eq></Where>"

        '3. Run the query. Then get the values
        If objSharePoint.ServerPath <> "" Then
            objItem = objSharePoint.GetListItems(strFields, strWhereClause)

            If objItem Is Nothing Then
                GetExistingTimeSpentFromSharePointTicket = 0
                Exit Function
            End If

            If InStr(objItem.InnerXml, "ItemCount=" & Chr(34) & "0" & Chr(34)) > 0 Then
                GetExistingTimeSpentFromSharePointTicket = 0
                Exit Function
            End If

            'Define the readable field name from SharePoint field name
            Dim strAttributeFindName As String
            'get values for each row of the item field, if there is any data 
            lCount = 0
            ' Exit For below leaves only the attribute loop; with several rows the last matching
            ' row's value is returned.
            For Each objRow In objItem.ChildNodes(1).ChildNodes
                lCount = lCount + 1

                If objRow.Attributes Is Nothing = False Then
                    For Each objAttribute In objRow.Attributes
                        strAttributeFindName = Replace(objAttribute.Name, "ows_", "")

                        If strAttributeFindName = GetSharePointFieldName("TimeSpent") Then

                            On Error Resume Next
                            ' Under Option Strict Off the attribute text is converted to Double
                            ' implicitly using the current culture; a failed conversion is
                            ' swallowed and leaves the previous value. Example: "1.5" gives 1.5
                            ' where the decimal separator is a dot.
                            dblTimeSpent = objAttribute.Value
                            Err.Clear()
                            blnOK = True
                            Exit For
                        End If
                    Next
                End If
            Next objRow
        End If

        GetExistingTimeSpentFromSharePointTicket = dblTimeSpent

        Exit Function

GetExistingTimeSpentFromSharePointTicket_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.GetExistingTimeSpentFromSharePointTicket")
    End Function

    ''' <summary>
    ''' Derives the site part of a SharePoint page URL by cutting at the first recognised marker,
    ''' tried in order: /lists/, /_layouts/, /forms/, a .aspx page outside SitePages, and
    ''' /SitePages/. Only the /lists/ branch also fills strListName; an unrecognised URL is returned
    ''' unchanged. Markers are found without regard to case, and each cut keeps the trailing slash.
    ''' </summary>
    Public Function GetSiteURLAndListName(ByVal strRawURL As String, Optional ByRef strListName As String = "") As String
        On Error GoTo URLAndList_Error

        Dim strNewURL As String
        Dim lPos As Integer
        Dim intQPos As Integer
        Dim intSearchToPos As Integer
        Dim intLastSlash As Integer
        Dim strFolder As String
        Dim strList As String = ""

        lPos = InStr(LCase(strRawURL), "/lists/")
        If lPos > 0 Then
            'strip out all path post list
            strNewURL = Left(strRawURL, lPos)

            'get list name
            intSearchToPos = InStr(lPos + 7, strRawURL, "/")
            ' No slash after the list name means the URL ends with it, so one is appended and Mid
            ' takes the name up to the end. strRawURL is ByVal, so the caller's string is
            ' untouched.
            If intSearchToPos = 0 Then
                strRawURL = strRawURL & "/"
                intSearchToPos = InStr(lPos + 7, strRawURL, "/")
            End If
            strListName = Mid(strRawURL, (lPos + 7), intSearchToPos - (lPos + 7))
            ' Only %20 is decoded; other percent escapes stay as they are.
            strListName = Replace(strListName, "%20", " ")

            GetSiteURLAndListName = strNewURL
            Exit Function
        End If

        lPos = InStr(LCase(strRawURL), "/_layouts/")
        If lPos > 0 Then
            'strip out all path post _layouts
            strNewURL = Left(strRawURL, lPos)
            GetSiteURLAndListName = strNewURL
            Exit Function
        End If

        intQPos = InStr(LCase(strRawURL), "/forms/")
        If intQPos > 0 Then
            'remove the aspx to find last folder name
            strFolder = Left(strRawURL, intQPos - 1)
            intLastSlash = InStrRev(strFolder, "/")
            'remove list name/form name
            strNewURL = Left(strRawURL, intLastSlash)
            GetSiteURLAndListName = strNewURL
            Exit Function
        End If

        ' Pages inside SitePages are left to the next branch, so "/site/SitePages/Home.aspx" does
        ' not give "/site/SitePages/".
        lPos = InStrRev(LCase(strRawURL), ".aspx")
        If lPos > 0 And InStr(LCase(strRawURL), "/sitepages/") = 0 Then
            'last page and last listname
            lPos = InStrRev(LCase(strRawURL), "/")
            If lPos > 0 Then
                strNewURL = Left(strRawURL, lPos)
                GetSiteURLAndListName = strNewURL
                Exit Function
            End If
        End If

        ' Example: "/site/SitePages/Home.aspx" gives "/site/".
        intQPos = InStr(LCase(strRawURL), "/sitepages/")
        If intQPos > 0 Then
            'remove the aspx to find last folder name
            strFolder = Left(strRawURL, intQPos)
            intLastSlash = InStrRev(strFolder, "/")
            'remove SitePages and the page name
            strNewURL = Left(strRawURL, intLastSlash)
            GetSiteURLAndListName = strNewURL
            Exit Function
        End If

        GetSiteURLAndListName = strRawURL

        Exit Function
URLAndList_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.URLAndList")
    End Function

    ''' <summary>
    ''' Check for DueDateLapsedChecK
    ''' </summary>
    ''' <param name="dicList"></param>
    ''' <remarks></remarks>
    Public Sub AddDueDateLapsedCheckToDictionary(ByRef dicList As Dictionary(Of String, String))
        On Error Resume Next
        If dicList.ContainsKey("DueDateLapsedCheckDone") = False Then
            dicList.Add("DueDateLapsedCheckDone", "0")
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' A new pair on each call, so a caller that changes its value does not affect other callers.
    ''' </summary>
    Public Function GetDueDateLapsedCheckValuePair() As cNameValuePair
        'When new item, "DueDateLapsedCheckDone=0" When text body updated, set to "1"
        Dim objNewPair As New cNameValuePair
        With objNewPair
            .FieldName = "DueDateLapsedCheckDone"
            .FieldValue = "0"
        End With
        GetDueDateLapsedCheckValuePair = objNewPair
    End Function

    ''' <summary>
    ''' Builds one CAML condition. Example: ("Status", "Open") gives &lt;Eq&gt;&lt;FieldRef
    ''' Name="Status" /&gt;&lt;Value Type="Text"&gt;Open&lt;/Value&gt;&lt;/Eq&gt;. The value is
    ''' inserted without encoding, and an unrecognised operator gives the FieldRef and Value with no
    ''' wrapping tags.
    ''' </summary>
    Public Function getQueryXMLLogicalOperator(ByVal strField As String, ByVal strValue As String _
                                                   , Optional ByVal strDatType As String = "Text" _
                                                   , Optional ByVal strLogicalOperator As String = "=") As String
        On Error GoTo getQueryXMLLogicalOperator_Error
        Dim strOpening As String = GetLogicalOperationSymbolOpening(strLogicalOperator)

        Dim strClosing As String = GetLogicalOperationSymbolClosing(strLogicalOperator)

        Dim strFilterXML As String = strOpening
        strFilterXML = strFilterXML & "<FieldRef Name=" & Chr(34) & strField & Chr(34) & " />"
        strFilterXML = strFilterXML & "<Value Type=" & Chr(34) & strDatType & Chr(34) & ">" & strValue & "</Value>"
        strFilterXML = strFilterXML & strClosing

        getQueryXMLLogicalOperator = strFilterXML

        Exit Function

getQueryXMLLogicalOperator_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.getQueryXMLLogicalOperator")
    End Function

    ''' <summary>
    ''' Opening and closing tags come from two separate lookups that list the same operators; an
    ''' operator added to only one would produce unbalanced CAML. Unrecognised operators give an
    ''' empty string.
    ''' </summary>
    Public Function GetLogicalOperationSymbolOpening(ByVal strLogicalOperator As String) As String
        Dim strLO As String = ""
        Select Case strLogicalOperator
            Case "<"
                strLO = "<Lt>"
            Case ">"
                strLO = "<Gt>"
            Case "="
                strLO = "<Eq>"
            Case "<="
                strLO = "<Leq>"
            Case ">="
                strLO = "<Geq>"
            Case "<>"
                strLO = "<Neq>"
            Case CONST_CONTAINS
                strLO = "<Contains>"
        End Select
        GetLogicalOperationSymbolOpening = strLO
    End Function

    ''' <summary>
    ''' Mirror of GetLogicalOperationSymbolOpening: each operator maps to the matching end tag.
    ''' </summary>
    Public Function GetLogicalOperationSymbolClosing(ByVal strLogicalOperator As String) As String
        Dim strLO As String = ""
        Select Case strLogicalOperator
            Case "<"
                strLO = "</Lt>"
            Case ">"
                strLO = "</Gt>"
            Case "="
                strLO = "</Eq>"
            Case "<="
                strLO = "</Leq>"
            Case ">="
                strLO = "</Geq>"
            Case "<>"
                strLO = "</Neq>"
            Case CONST_CONTAINS
                strLO = "</Contains>"
        End Select
        GetLogicalOperationSymbolClosing = strLO
    End Function

    ''' <summary>
    ''' Same structure as getQueryXMLLogicalOperator, but the value type is always DateTime and the
    ''' value is dtOn formatted by GetSharePointDate, so the comparison uses the date and time to
    ''' the second.
    ''' </summary>
    Public Function getQueryXMLLogicalOperatorDate(ByVal FieldName As String, ByVal dtOn As Date _
                                                   , Optional ByVal strLogicalOperator As String = "=") As String
        On Error GoTo getQueryXMLLogicalOperatorDate_Error
        Dim strOpening As String = GetLogicalOperationSymbolOpening(strLogicalOperator)
        Dim strClosing As String = GetLogicalOperationSymbolClosing(strLogicalOperator)

        Dim strFilterXML As String = strOpening
        strFilterXML = strFilterXML & "<FieldRef Name=" & Chr(34) & FieldName & Chr(34) & " />"
        strFilterXML = strFilterXML & "<Value Type=" & Chr(34) & "DateTime" & Chr(34) & ">" & GetSharePointDate(dtOn) & "</Value>"
        strFilterXML = strFilterXML & strClosing
        getQueryXMLLogicalOperatorDate = strFilterXML

        Exit Function

getQueryXMLLogicalOperatorDate_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.getQueryXMLLogicalOperatorDate")
    End Function

    ''' <summary>
    ''' Counts mappings whose SharePointField equals strSharePointField exactly and returns True
    ''' only for two or more, meaning one SharePoint column is the target of several logical fields.
    ''' Example: two mappings that both point at column "Col1" give True; a single one gives False.
    ''' </summary>
    Public Function IsMappedMultipleFields(ByVal strSharePointField As String, ByVal objMappings As cMappings) As Boolean
        On Error GoTo Multiple_Error
        Dim result As Boolean = False
        Dim lCnt As Integer = 0
        Dim objMapping As cMapping

        For Each objMapping In objMappings.dicList.Values
            If objMapping.SharePointField = strSharePointField Then
                lCnt = lCnt + 1
            End If
        Next

        If lCnt > 1 Then
            IsMappedMultipleFields = True
        End If

        Exit Function

Multiple_Error:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSharePoint.IsMappedMultipleFields")
    End Function

End Module
