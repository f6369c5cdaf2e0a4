' Collects an Outlook mail item into knowledge-base fields and writes them to the selected
' SharePoint list. GetKBFromOutlookItem must run first: it fills Subject, HTMLBody, the problem
' fields and dicAttachments, and rewrites inline image references to attachment paths that still
' hold the CASE_ID_CID placeholder. ToSharePoint then walks the configured mappings, putting the
' body into dicFieldsToUpdate before the other fields, and sends the fields and attachments in one
' operation. For a new item with embedded images, it swaps the placeholder for the returned ID and
' updates the body again.
Imports Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices
Public Class cKBData


#Region "Local Declarations"
    Public Subject As String
    Public ProblemCategory As String
    Public ProblemType As String
    Public HTMLBody As String
    ''' <summary>
    ''' Keyed by SharePoint column name; several Outlook fields mapped to one column are merged into
    ''' a single pair by AddFieldValuePair.
    ''' </summary>
    Public dicFieldsToUpdate As New Dictionary(Of String, cNameValuePair)
    Public dicAttachments As New Dictionary(Of String, cNameValuePair)
    ''' <summary>
    ''' The body pair kept by ProcessBodyFieldsFirst so ToSharePoint can patch its image paths once
    ''' the new ID is known; it is not in dicFieldsToUpdate when the body was empty.
    ''' </summary>
    Private BodyNamePairValue As cNameValuePair
    Private Const CHOICE_SEPARATOR As String = ";#0;#"
    Private Const strStartingHTMLPart As String = "<html><head><title></title></head>"
#End Region

#Region "Helper functions"

    ''' <summary>
    ''' Returns the text after the first closing head tag, found case-insensitively in an uppercased
    ''' copy but cut from the original. Example: for
    ''' "&lt;html&gt;&lt;head&gt;&lt;/head&gt;&lt;body&gt;x" the tag starts at 13, plus its 7
    ''' characters gives 20, and the result is "&lt;body&gt;x". Without the tag the input comes back
    ''' unchanged; on an error the handler runs and Nothing is returned.
    ''' </summary>
    Function fncGetFilteredBodyForSP(ByVal strHTMLDoc As String) As String

        On Error GoTo L0

        Dim strHTMLData As String

        Dim intPos As Long

        strHTMLData = UCase(strHTMLDoc)

        intPos = InStr(1, strHTMLData, "</HEAD>")
        If intPos = 0 Then
            fncGetFilteredBodyForSP = strHTMLDoc
            Exit Function
        Else
            If intPos > 0 Then
                intPos = intPos + 7
            End If
        End If

        strHTMLData = Mid(strHTMLDoc, intPos)

        fncGetFilteredBodyForSP = strHTMLData
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailConversation.fncGetFilteredBodyForSP")
    End Function

    ''' <summary>
    ''' Rewrites each inline reference "cid:&lt;id&gt;" in the HTML body to the server-relative path
    ''' of the matching list attachment, then swaps the head for strStartingHTMLPart. With no strID
    ''' the path holds CASE_ID_CID, which ToSharePoint replaces once the new item's ID exists.
    ''' </summary>
    Friend Function GetCaseBodyOptimizedForSharePoint(ByVal objSafeItem As Object, Optional ByVal strID As String = "") As String
        On Error GoTo L0
        Dim strCaseBody As String

        Dim objAttachment As Object
        Dim strPathName As String
        Dim strHTMLPart As String
        Dim strImageName As String
        Dim strSubSiteName As String = ""

        strCaseBody = objSafeItem.HTMLBody
        strSubSiteName = GetSubSiteName(objSelectedConfigureList.ListSiteURL)
        For Each objAttachment In objSafeItem.Attachments

            strImageName = ""
            strPathName = ""

            ' Attachments with a blank value here have no reference to rewrite and are skipped.
            strImageName = Trim(objAttachment.Fields(&H3712001E))
            If strImageName = "" Then
                'image id not found
            Else
                If strID = "" Then
                    strPathName = "/Lists/" & objSelectedConfigureList.ListName & "/Attachments/" & CASE_ID_CID & "/" & objAttachment.filename
                Else
                    strPathName = "/Lists/" & objSelectedConfigureList.ListName & "/Attachments/" & strID & "/" & objAttachment.filename
                End If

                If strSubSiteName <> "" Then
                    strPathName = "/" & fncClearEndSlash(strSubSiteName) & strPathName
                End If

                strCaseBody = Replace(strCaseBody, "cid:" & strImageName, strPathName, 1, -1, vbBinaryCompare)
            End If
        Next

        strHTMLPart = fncGetFilteredBodyForSP(strCaseBody)

        ' A body ending right at the head tag yields an empty part and is kept as it is; a body
        ' with no head tag comes back whole and still gets strStartingHTMLPart in front.
        If strHTMLPart <> "" Then
            strCaseBody = strStartingHTMLPart & strHTMLPart
        End If

        GetCaseBodyOptimizedForSharePoint = strCaseBody
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KBData.GetCaseBodyOptimizedForSharePoint")
    End Function
#End Region

#Region "Create functions"
    Public Function GetSharePointUserName(ByVal strTechEmail As String) As String
        On Error GoTo L0
        If Not ConnectToSharePointListCommonCode() Then Return ""


        GetSharePointUserName = objSharePoint.ConnectUser(strTechEmail, False, False)

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KBData.GetSharePointUserName")
    End Function

    ''' <summary>
    ''' Returns True only after all fields are filled; if funcStartRedemption fails or the wrapper
    ''' can't be created, it returns False and leaves the fields as they were.
    ''' </summary>
    Public Function GetKBFromOutlookItem(ByRef ouiMail As Object, ByVal strProblemCategory As String, ByVal strProblemType As String) As Boolean
        On Error GoTo L0

        Dim objSafeItem As Object
        Dim strError As String

        If funcStartRedemption() Then
            objSafeItem = fncCreateObject("AMTLib.AMTMailItem")

            If objSafeItem Is Nothing Then
                MsgBox("A library file is missing!" & vbCrLf & "Please re-install the client tool application using the setup.exe" & vbCrLf & vbCrLf & "Error was: " & Err.Description & " (" & Err.Number & ")", MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
                Err.Clear()
                Exit Function
            End If

            On Error GoTo L0

            'Move outlook object to the lib item
            Subject = ouiMail.Subject

            On Error GoTo L0

            ' The wrapped item must be set before its body, HTMLBody and Attachments are read
            ' below.
            objSafeItem.Item = ouiMail
            objSafeItem.AuthKey = "YOUR_AUTH_KEY"

            If ouiMail.BodyFormat = OlBodyFormat.olFormatHTML Then
                ' No ID is passed, so image paths carry the CASE_ID_CID placeholder until the item
                ' is created.
                HTMLBody = GetCaseBodyOptimizedForSharePoint(objSafeItem)
            Else
                HTMLBody = objSafeItem.body
            End If

            ProblemCategory = strProblemCategory
            ProblemType = strProblemType

            On Error GoTo L0

            strError = CopyAttachmentsToTicket(objSafeItem, dicAttachments)

            objSafeItem = Nothing

            GetKBFromOutlookItem = True

        End If

        objSafeItem = Nothing
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KBData.GetKBFromOutlookItem")
    End Function

    ''' <summary>
    ''' Returns the ID from the create or update call, not from the later body update, and an empty
    ''' string when no mappings are configured. dicFieldsToUpdate is never cleared here, so a second
    ''' call on the same instance appends each value again.
    ''' </summary>
    Public Function ToSharePoint(ByVal iOperationMode As String) As String
        On Error GoTo L0

        Dim strNewID As String = ""
        Dim objMapping As cMapping
        Dim strReturn As String

        If objSelectedConfigureList.Mappings.dicList.Count > 0 Then
            'Always process the Bodyfirst
            ProcessBodyFieldsFirst()
            For Each objMapping In objSelectedConfigureList.Mappings.dicList.Values
                If Not objMapping Is Nothing Then
                    ' The body was already added by ProcessBodyFieldsFirst; adding it here would
                    ' append it a second time.
                    If objMapping.OutlookField <> "HTMLBody" Then
                        AddFieldValuePair(objMapping.SharePointField, GetOutlookFieldValue(objMapping.OutlookField), GetOutlookKBFieldCaption(objMapping.OutlookField))
                    End If
                End If
            Next
            strNewID = PerformSharePointOperation(iOperationMode, dicFieldsToUpdate, dicAttachments, "0", Nothing)
            strReturn = strNewID
            'If we are creating and have an image
            If strNewID <> "" And iOperationMode = "New" Then
                'We need to create a new KB first, then recreate the path with the right ID, and then update the inline image path
                If dicAttachments.Count > 0 Then
                    'now update inline images for notes attachments
                    If ContainsEmbeddedImage(dicAttachments) Then
                        If Not BodyNamePairValue Is Nothing Then
                            ' Only new items need this, because the body's attachment paths
                            ' pointed at the placeholder folder before the ID existed.
                            BodyNamePairValue.FieldValue = Replace(BodyNamePairValue.FieldValue, CASE_ID_CID, strNewID)
                            strNewID = UpdateCaseBodyInSharePoint(strNewID, BodyNamePairValue, Nothing, Nothing, Nothing, Nothing, Nothing)
                        End If
                    End If
                End If
            End If
        Else
            strReturn = ""
        End If
        Return strReturn
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KBData.ToSharePoint")
    End Function

    ''' <summary>
    ''' Adds the mapped body before any other field, so later fields merged into the same column
    ''' follow it, and keeps a reference to the body pair for the image-path update.
    ''' </summary>
    Private Sub ProcessBodyFieldsFirst()
        On Error GoTo L0
        'Go ahead and insert body firstw with the image in the folder of "**X**"

        Dim objMapping As cMapping
        'If we have a body, process it first
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody") Then
            objMapping = objSelectedConfigureList.Mappings.dicList("HTMLBody")
            AddFieldValuePair(objMapping.SharePointField, GetOutlookFieldValue(objMapping.OutlookField), GetOutlookKBFieldCaption(objMapping.OutlookField))
            If dicFieldsToUpdate.ContainsKey(objMapping.SharePointField) Then
                BodyNamePairValue = dicFieldsToUpdate.Item(objMapping.SharePointField)
            Else
                ' An empty body is skipped by AddFieldValuePair, so a detached pair is built that
                ' is not sent with the fields.
                BodyNamePairValue = New cNameValuePair
                BodyNamePairValue.FieldName = objMapping.SharePointField
                BodyNamePairValue.FieldValue = GetOutlookFieldValue(objMapping.OutlookField)
            End If

        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KBData.ProcessBodyFieldsFirst")
    End Sub

    ''' <summary>
    ''' Empty values are skipped, and so are Nothing values, since Nothing equals an empty string
    ''' here. A repeated column appends after two line breaks, with a bold caption if given:
    ''' "Printer jam" then "Hardware" with caption "Type" gives "Printer
    ''' jam&lt;BR&gt;&lt;BR&gt;&lt;B&gt;Type:&lt;/B&gt; Hardware".
    ''' </summary>
    Private Sub AddFieldValuePair(ByVal strFieldName As String, ByVal strFieldValue As String, ByVal strCaption As String)
        On Error GoTo L0
        Dim objNameValue As cNameValuePair
        'We are going to add multiple records to the KB if one sharepoint field has more than 1 outlook fiekd mapped to it
        If strFieldValue <> "" Then
            If dicFieldsToUpdate.ContainsKey(strFieldName) Then
                objNameValue = dicFieldsToUpdate.Item(strFieldName)
                If strCaption <> "" Then
                    objNameValue.FieldValue = objNameValue.FieldValue & "<BR><BR><B>" & strCaption & ":</B> " & strFieldValue
                Else
                    objNameValue.FieldValue = objNameValue.FieldValue & "<BR><BR>" & strFieldValue
                End If
            Else
                objNameValue = New cNameValuePair
                With objNameValue
                    .FieldName = strFieldName
                    .FieldValue = strFieldValue
                End With
                dicFieldsToUpdate.Add(strFieldName, objNameValue)
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KBData.ValuePair")
    End Sub

    ''' <summary>
    ''' Any name other than the four handled returns Nothing, which AddFieldValuePair then ignores.
    ''' </summary>
    Private Function GetOutlookFieldValue(ByVal strOutlookField As String) As Object
        On Error GoTo L0
        Dim obj As Object

        Select Case strOutlookField
            Case "Subject"
                obj = Subject
            Case "HTMLBody"
                obj = HTMLBody
            Case "ProblemCategory"
                obj = ProblemCategory
            Case "ProblemType"
                obj = ProblemType
        End Select
        GetOutlookFieldValue = obj
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KBData.GetOutlookFieldValue")
    End Function

#End Region
End Class
