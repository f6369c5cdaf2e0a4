' Loads one knowledge-base item's HTML body from a SharePoint list and writes it into an outgoing
' Outlook item, or links to the item from that mail. ReplyKBToEmail queries the list by ID, and
' ReadDataFromXMLAttributes fills HTMLBody. ReplyToEmail then downloads the item's attachments,
' embeds or attaches them, and applies a reply template through SubstituteVariables. State is
' shared through the public fields and the module-level objSharePoint, objSelectedConfigureList
' and objClientSettings. ID, Subject and the category fields must be set by the caller first,
' because only HTMLBody is loaded here.
Imports System.io
Imports TeamKBHelper.mCommonCodes
Imports TeamKBHelper.mOutlookCode
Imports TeamKBHelper.mFileHandling
Imports TeamKBHelper.mVariables
Imports TeamKBHelper.mRedemption

''' <summary>
''' Holds one knowledge-base record. Only HTMLBody is ever read from SharePoint, and
''' InsertKBURLIntoEmail and ReplyToEmail may overwrite it while building a message.
''' </summary>
Public Class cKB
	''' <summary>
	''' Used for the display URL, the attachment lookup and the TKB_ID token. An empty value makes
	''' ReplyToEmail return Nothing.
	''' </summary>
	Public ID As String
	Public Subject As String
	Public ProblemCategory As String
	Public ProblemType As String
	Public HTMLBody As String
	Public Key As String
	Public SelectedList As String

	''' <summary>
	''' Returns "" when the connection fails. It returns Nothing when there is no server path, the
	''' query returns nothing or no item matches, or an error is handled. Otherwise it returns
	''' ReplyToEmail's result: a draft mail item for embed option 2, or a temporary .htm path.
	''' </summary>
	Public Function ReplyKBToEmail(ByVal ouiOutGoingEmail As Object, ByVal strCaseID As String, ByVal intEmbedOption As Integer, ByVal objMail As Object) As Object

		On Error GoTo Error_Handler

		If ConnectToSharePointListCommonCode() = False Then
			ReplyKBToEmail = ""
			Exit Function
		End If

		Dim strReturnFields As String
		Dim strQuery As String
		Dim xmlResults As System.Xml.XmlNode

		Dim lngItemCount As Long

		' The field list is written with * as a quote placeholder, and the next lines turn each *
		' into a double quote.
		strReturnFields = "<FieldRef Name=*ID*></FieldRef>"
		strReturnFields = strReturnFields & "<FieldRef Name=*" & GetSharePointFieldName("HTMLBody") & "*></FieldRef>"
		strReturnFields = Replace(strReturnFields, "*", Chr(34))

		' For strCaseID "42" this builds <Where><Eq><FieldRef Name="ID" /><Value
		' Type="Counter">42</Value></Eq></Where>, an exact match on the list's ID column.
		strQuery = "<Where><Eq>"
		strQuery = strQuery & "<FieldRef Name=" & Chr(34) & "ID" & Chr(34) & " />"
		strQuery = strQuery & "<Value Type=" & Chr(34) & "Counter" & Chr(34) & ">" & strCaseID & "</Value>"
		strQuery = strQuery & "</Eq></Where>"

		If objSharePoint.ServerPath <> "" Then
			xmlResults = objSharePoint.GetListItems(strReturnFields, strQuery)
			If xmlResults Is Nothing Then
				ReplyKBToEmail = Nothing
				Exit Function
			End If
			' An empty result is detected by a text search of the returned XML for ItemCount="0".
			If InStr(xmlResults.InnerXml, "ItemCount=" & Chr(34) & "0" & Chr(34)) > 0 Then
				ReplyKBToEmail = Nothing
				Exit Function
			End If

			Dim objNode As System.Xml.XmlNode

			' Rows are read from the second child of the result. If several rows came back, the
			' last one carrying the body field decides HTMLBody.
			For Each objNode In xmlResults.ChildNodes.Item(1).ChildNodes
				lngItemCount = lngItemCount + 1
				If objNode.Attributes IsNot Nothing Then
					ReadDataFromXMLAttributes(objNode.Attributes)
				End If
			Next

			' ReplyToEmail looks up attachments and builds URLs from Me.ID, not strCaseID, so the
			' two must agree.
			ReplyKBToEmail = ReplyToEmail(ouiOutGoingEmail, intEmbedOption, objMail)

		End If

		Exit Function

Error_Handler:
		subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "KBData.ReplyKBToEmail")

	End Function

	''' <summary>
	''' Returned attribute names carry an "ows_" prefix, which is stripped before comparing with the
	''' mapped body field name. The loop stops at the first match, and HTMLBody is left unchanged
	''' when no attribute matches.
	''' </summary>
	Private Function ReadDataFromXMLAttributes(ByRef varAttributes As System.Xml.XmlAttributeCollection) As Object

		On Error GoTo Error_Handler

		Dim strColumnname As String = ""
		Dim objAttribute As System.Xml.XmlAttribute
		Dim strDueDateTime As String
		Dim strFieldname As String
		Dim strFieldvalue As String = ""

		For Each objAttribute In varAttributes
			strFieldname = Replace(objAttribute.Name, "ows_", "")
			Select Case strFieldname
				Case GetSharePointFieldName("HTMLBody")
					HTMLBody = objAttribute.Value
					Exit For
			End Select
		Next

		Exit Function

Error_Handler:
		subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "KBData.ReadDataFromXMLAttributes")

	End Function

	''' <summary>
	''' Fills TKB_ tokens in a template. TKB_BODY is expanded before the sender, date, subject and
	''' URL tokens, so those tokens inside the knowledge-base body are replaced too.
	''' </summary>
	Private Function SubstituteVariables(ByVal strBody As String, ByVal objMail As Object, Optional blnTakeToAddress As Boolean = False) As String

		On Error GoTo Error_Handler

		Dim rtn As String = strBody
		Dim strURL As String = ""
		Dim objOLSender As Object
		Dim objOLMeMail As Object
		Dim strEmail As String = ""
		Dim strName As String = ""
		Dim strSubject As String = ""

		objOLSender = Nothing

		objOLMeMail = GetSafeObject(objMail)
		If objOLMeMail IsNot Nothing Then
			' Get the email name address from Outlook
			On Error Resume Next
			' With blnTakeToAddress set, only the name is filled, from the whole To string. The
			' sender stays Nothing, so TKB_SENDER_EMAIL becomes empty.
			If blnTakeToAddress = False Then
				' Use From Address
				objOLSender = objOLMeMail.Sender
			Else
				' Use To Address
				On Error Resume Next
				' The item is saved, ignoring any failure, before its To value is read through the
				' wrapper returned by GetSafeObject.
				objMail.save()
				Err.Clear()
				' Use the standard To email address. This should contain the name also in the same string
				strName = objOLMeMail.To
			End If
			If objOLSender IsNot Nothing Then
				On Error Resume Next
				' Get the email SmtpAddress
				strEmail = objOLSender.SmtpAddress
				' Falls back to the sender's Address when SmtpAddress raised an error or came back
				' empty.
				If Err.Number <> 0 Or strEmail = "" Then
					' Could not read the email name address. Try to get it from the email address global parameter
					strEmail = objOLSender.Address
					Err.Clear()
				End If
				strName = objOLSender.Name
			End If
			strSubject = objOLMeMail.subject
		End If

		objOLMeMail = Nothing
		objOLSender = Nothing

		' For site "A B", list "KB" and ID 7, this yields "A%20B/Lists/KB/DispForm.aspx?ID=7" once
		' spaces become %20.
		strURL = objSelectedConfigureList.ListSiteURL & "/Lists/" & objSelectedConfigureList.ListName & "/DispForm.aspx?ID=" & Me.ID
		strURL = Replace(strURL, " ", "%20")

		rtn = Replace(rtn, "TKB_ID", Me.ID)
		rtn = Replace(rtn, "TKB_PROBLEM_CATEGORY", Me.ProblemCategory)
		rtn = Replace(rtn, "TKB_PROBLEM_TYPE", Me.ProblemType)
		rtn = Replace(rtn, "TKB_SUBJECT", Me.Subject)
		rtn = Replace(rtn, "TKB_BODY", Me.HTMLBody)

		' Now is turned into text with the default date-to-string conversion.
		rtn = Replace(rtn, "TKB_NOW", Now)
		rtn = Replace(rtn, "TKB_SENDER_NAME", strName)
		rtn = Replace(rtn, "TKB_SENDER_EMAIL", strEmail)
		rtn = Replace(rtn, "TKB_EMAIL_SUBJECT", strSubject)

		rtn = Replace(rtn, "TKB_URL", "<a href='" & strURL & "'>" & strURL & "</a>")

		SubstituteVariables = rtn

		Exit Function

Error_Handler:
		subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "KBData.SubstituteVariables")

	End Function

	''' <summary>
	''' Returns Nothing at once when ID is empty. Otherwise it returns either a saved draft item for
	''' embed option 2 or the path of a temporary .htm file holding the body.
	''' </summary>
	Private Function ReplyToEmail(ByRef ouiOutGoingEmail As Object, ByVal intEmbedOption As Integer, ByVal objMail As Object) As Object

		If Me.ID = "" Then
			ReplyToEmail = Nothing
			Exit Function
		End If

		On Error GoTo Error_Handler

		Dim strHtmlBody As String

		strHtmlBody = Me.HTMLBody

		Dim xmlResult As System.Xml.XmlNode
		Dim strAttachment As String
		Dim strPath As String
		Dim lngPos As Long
		Dim strCID As String
		Dim strWindowsTempFolder As String = ""
		Dim strEntryID As String
		Dim objNSItem As Object
		Dim strTemplate As String = ""
		Dim strHTMLBody2 As String

		' Each child node's text is an attachment URL. Its file name becomes both the local file
		' name and the content id looked for in the body.
		xmlResult = objSharePoint.objSOAPLists.GetAttachmentCollection(objSelectedConfigureList.ListGUID, Me.ID)

		If xmlResult.HasChildNodes = True Then

			Dim objNode As Object

			For Each objNode In xmlResult.ChildNodes
				strAttachment = objNode.InnerText
				strCID = fncGetFileName(strAttachment)
				strPath = mCommonCodes.fncClearEndSlash(mDownloadFilesFromWWW.GetWindowsTempFolder()) + "\" + strCID
				' Office 365 attachments are downloaded with site, list and ID into the temp
				' folder, and the returned path is used. Other attachments are fetched directly to
				' temp\name.
				If IsOffice365Site(strAttachment) = True Then
					' File path is an Office 365 site. The files is stored in a protected location and may not be directly accessed using an URL address. The file must be downloaded first.
					strWindowsTempFolder = mCommonCodes.fncClearEndSlash(mDownloadFilesFromWWW.GetWindowsTempFolder())
					strPath = DownloadFileFromOffice365(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName, Me.ID, strCID, strWindowsTempFolder)
				Else
					strPath = mCommonCodes.fncClearEndSlash(mDownloadFilesFromWWW.GetWindowsTempFolder()) + "\" + strCID
					DownloadFileFromWWW(strAttachment, strPath)
				End If
				' Attachments whose download left no file are skipped silently.
				If My.Computer.FileSystem.FileExists(strPath) = True Then
					' The search uses the stored Me.HTMLBody, not the body being rewritten, so a
					' name missing from the original body makes the file a plain attachment.
					lngPos = InStr(Me.HTMLBody, strCID)
					If lngPos = 0 Then
						' This email was sent in another way, probably as an attachment
						ouiOutGoingEmail.Attachments.Add(strPath)
					Else
						' Embed the image using the Content ID (cid:)
						If intEmbedOption = 2 Then
							' Supports only OL 2007 and up
							On Error Resume Next
							ouiOutGoingEmail.Save()
							Err.Clear()
							strEntryID = ouiOutGoingEmail.EntryID
							AttachImageWithCIDToOutlookItem(ouiOutGoingEmail, strPath, strCID)
							strHtmlBody = Trim(AppendHTMLBodyWithCIDImage(strHtmlBody, strCID, "cid:" & strCID))
							If strHtmlBody = "" Then strHtmlBody = Me.HTMLBody
						Else
							strHtmlBody = Trim(AppendHTMLBodyWithCIDImage(strHtmlBody, strCID, strPath))
						End If
					End If
				End If
			Next
		End If

		' For option 2, orphaned image links are resolved against the site root. The template,
		' when enabled and present, receives the processed body as TKB_BODY. The item's existing
		' body is then appended after two line breaks.
		If intEmbedOption = 2 Then
			strTemplate = CStr(objClientSettings.MessageTemplates.GetValue("TemplateInline"))
			objNSItem = GetSafeObject(ouiOutGoingEmail)
			If objNSItem IsNot Nothing Then
				strHTMLBody2 = GetSafeBody(objNSItem)
				strHtmlBody = FixOrphanedImageLink(strHtmlBody, mCommonCodes.fncClearEndSlash(GetSiteURLLeftOfFirstSlash(objSelectedConfigureList.ListSiteURL)) & "/")
				If objClientSettings.intUseReplyTemplate <> 0 Then
					If strTemplate <> "" Then
						Me.HTMLBody = strHtmlBody
						strHtmlBody = SubstituteVariables(strTemplate, objMail)
					End If
				End If
				ouiOutGoingEmail.HTMLBody = strHtmlBody & "<br><br>" & strHTMLBody2
			Else
				ouiOutGoingEmail.HTMLBody = strHtmlBody
			End If
		Else
			' Here the template replaces the outgoing item's body only when templates are enabled
			' and TemplateFile is non-empty. The untemplated strHtmlBody is what gets written to
			' the .htm file below.
			If objClientSettings.intUseReplyTemplate <> 0 Then
				strTemplate = CStr(objClientSettings.MessageTemplates.GetValue("TemplateFile"))
				If strTemplate <> "" Then
					strTemplate = SubstituteVariables(strTemplate, objMail)
					ouiOutGoingEmail.save()
					objNSItem = GetSafeObject(ouiOutGoingEmail)
					If objNSItem IsNot Nothing Then
						strHTMLBody2 = GetSafeBody(objNSItem)
						ouiOutGoingEmail.HTMLBody = strTemplate & "<br><br>" & strHTMLBody2
					End If
				End If
			End If
		End If
		objNSItem = Nothing

		On Error Resume Next
		ouiOutGoingEmail.Save()
		Err.Clear()

		' The saved item is moved to the Inbox and then back to Drafts, and the item from the
		' second move is returned. If the first move fails, the reference is left as Nothing and
		' so is the result.
		If intEmbedOption = 2 Then
			' Remove the email from the draft folder
			On Error Resume Next

			Dim objMovedItem As Object
			objMovedItem = ouiOutGoingEmail.Move(ounCurrNameSpace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox))
			Err.Clear()
			ouiOutGoingEmail = Nothing
			If objMovedItem IsNot Nothing Then
				On Error Resume Next
				ouiOutGoingEmail = objMovedItem.Move(ounCurrNameSpace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts))
				ReplyToEmail = ouiOutGoingEmail
				Err.Clear()
			End If
		Else
			Dim strTemplatePath As String
			' The file name is a random number from 1000000 to 9000000 plus .htm in the temp
			' folder. A leftover file with that name is deleted first.
			strTemplatePath = mCommonCodes.fncClearEndSlash(mDownloadFilesFromWWW.GetWindowsTempFolder) & "\" & mCommonCodes.GetRandom(1000000, 9000000) & ".htm"
			On Error Resume Next
			If My.Computer.FileSystem.FileExists(strTemplatePath) Then
				My.Computer.FileSystem.DeleteFile(strTemplatePath)
			End If
			Err.Clear()
			On Error GoTo Error_Handler
			' Fragments lacking both html and body tags get wrapped in a full page, and relative
			' /SiteAssets/Lists/ paths are made absolute against the list site.
			If InStr(LCase(strHtmlBody), "<html") = 0 And InStr(LCase(strHtmlBody), "<body") = 0 Then
				strHtmlBody = Replace(strHtmlBody, "/SiteAssets/Lists/", mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/SiteAssets/Lists/")
				strHtmlBody = "<html><head><title>something</title></head><body>" & strHtmlBody & "</body></html>"
			End If
			My.Computer.FileSystem.WriteAllText(strTemplatePath, strHtmlBody, False)
			If My.Computer.FileSystem.FileExists(strTemplatePath) = True Then
				' The path is returned only if the write produced the file. Otherwise the result
				' stays Nothing.
				ReplyToEmail = strTemplatePath
			End If
		End If

		Exit Function

Error_Handler:
		subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "KBData.ReplyToEmail")

	End Function

	''' <summary>
	''' Builds a bold "KB #id - subject" link from strCaseID. With a TemplateURL template, the link
	''' is stored as HTMLBody so TKB_BODY expands to it, while TKB_ID and TKB_URL still use Me.ID.
	''' </summary>
	Public Function InsertKBURLIntoEmail(ByVal strCaseID As String, ByRef ouiOutGoingEmail As Object, Optional blnTakeToAddress As Boolean = False) As Object

		Dim strHTMLBody As String

		Dim strURL As String
		Dim strHTMLBody2 As String
		Dim objNSItem As Object
		Dim strTemplate As String = ""

		strURL = mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & objSelectedConfigureList.ListName & "/DispForm.aspx?id=" & strCaseID
		strHTMLBody = "<br><br><a href='" & strURL & "'><b>KB #" & strCaseID & " - " & Me.Subject & "</b></a>"

		On Error GoTo Error_Handler
		If objClientSettings.intUseReplyTemplate <> 0 Then
			strTemplate = CStr(objClientSettings.MessageTemplates.GetValue("TemplateURL"))
			If strTemplate <> "" Then
				Me.HTMLBody = strHTMLBody
				strHTMLBody = SubstituteVariables(strTemplate, ouiOutGoingEmail, blnTakeToAddress)
			End If
		End If

		On Error Resume Next
		' The item is saved, ignoring failure, before its current body is read through the wrapper
		' and placed after the new link. Without a wrapper, the link alone becomes the body.
		ouiOutGoingEmail.save()
		Err.Clear()
		On Error GoTo Error_Handler

		objNSItem = GetSafeObject(ouiOutGoingEmail)
		If objNSItem IsNot Nothing Then
			strHTMLBody2 = GetSafeBody(objNSItem)
			ouiOutGoingEmail.HTMLBody = strHTMLBody & "<br><br>" & strHTMLBody2
		Else
			ouiOutGoingEmail.HTMLBody = strHTMLBody
		End If
		objNSItem = Nothing

		' Returns the same item that was passed in, now with its body rewritten.
		InsertKBURLIntoEmail = ouiOutGoingEmail

		Exit Function

Error_Handler:
		subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "KB.InsertKBURLIntoEmail")

	End Function

	''' <summary>
	''' Adds the file as an attachment through a wrapper created from a ProgID and sets two
	''' attachment properties. The one set to strFileName matches the cid:name that ReplyToEmail
	''' writes into the body. Nothing is attached when the wrapper cannot be created.
	''' </summary>
	Private Function AttachImageWithCIDToOutlookItem(ByRef ouiItem As Object, ByVal strFilePath As String, ByVal strFileName As String) As String

		Dim objPostItem As Object
		Dim objNewItem As Object

		On Error GoTo Error_Handler

		objNewItem = fncCreateObject("AMTLib.AMTMailItem")
		If objNewItem Is Nothing Then Exit Function

		objNewItem.AuthKey = "YOUR_AUTH_KEY"
		objNewItem.Item = ouiItem
		objNewItem.AuthKey = "YOUR_AUTH_KEY"

		' Add the new file attachment to the outlook item

		On Error GoTo Error_Handler
		objPostItem = objNewItem.Attachments.Add(strFilePath)
		objPostItem.Fields(&H370E001E) = "image/jpeg"
		objPostItem.Fields(&H3712001E) = strFileName

		objPostItem = Nothing
		objNewItem = Nothing

		Exit Function

Error_Handler:
		subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "CaseData.AttachImageWithCIDToOutlookItem")

	End Function

	''' <summary>
	''' Joins year, month, day, hour and minute with tab characters and no zero padding. For
	''' example, month 3, day 5, hour 9 and minute 7 give 3, 5, 9 and 7.
	''' </summary>
	Public Function DateToString(ByVal dt As Date) As String

		On Error GoTo Error_Handler

		DateToString = Year(dt) & Chr(9) & Month(dt) & Chr(9) & DateAndTime.Day(dt) & Chr(9) & Hour(dt) & Chr(9) & Minute(dt)

		Exit Function

Error_Handler:
		subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.DateToString")

	End Function

End Class
