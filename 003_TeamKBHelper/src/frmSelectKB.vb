' Searches one or all configured SharePoint lists for knowledge-base articles, shows the hits in a
' tree grouped by list, problem category and type, and hands the chosen article back to the caller
' through public fields. A search click clears earlier results, points
' mVariables.objSelectedConfigureList at each list in turn and calls the retrieval function. That
' function builds the CAML field list and filter, turns each returned row into a cKB stored in
' dicList, then adds that list's branch to the tree. Clicking an article node stores its key in
' SelectedID and its cKB in objKB; Insert hides the form only when an article is chosen, while
' Cancel or closing clears both. Load restores the dialog's options from cUISettings and closing
' saves them back.
Imports System.Xml
Public Class frmSelectKB
    ''' <summary>
    ''' Passed to the tree builder, which paints a category node blue when its name equals this
    ''' value and at least one of its type nodes keeps an article.
    ''' </summary>
    Public strCaseProblemCategory As String
    Public strCaseProblemType As String
    ''' <summary>
    ''' Set by Insert from the send-directly check box, so it is only meaningful after the form was
    ''' hidden with an article chosen.
    ''' </summary>
    Public blnSendDirectly As Boolean
    ''' <summary>
    ''' Format code: 0 DOC, 1 MHT, 2 HTML, 3 PDF, 4 XPS, 5 URL; Load, SaveUISettings and the option
    ''' handlers all use this mapping, and codes 2 and 5 hide the attachment naming frame.
    ''' </summary>
    Public intSelectedFormatEmbed As Integer
    ''' <summary>
    ''' Naming code: 0 ID, 1 Subject, 2 Both; it is only assigned while saving the UI settings.
    ''' </summary>
    Public intSelectedNamingScheme As Integer
    Private strTempPreviewPath As String
    ''' <summary>
    ''' Found articles keyed as "site URL/list name/ID", so the same item ID coming from two lists
    ''' gives two entries.
    ''' </summary>
    Private dicList As New Dictionary(Of String, cKB)
    ''' <summary>
    ''' dicList key of the article node last clicked, or empty when a list, category or type node is
    ''' selected or nothing is chosen.
    ''' </summary>
    Private SelectedID As String
    Public objKB As cKB
    ''' <summary>
    ''' Number of rows returned by the last search, summed over all lists when "All" is selected.
    ''' </summary>
    Private intTotalTicketsFound As Long
    ''' <summary>
    ''' Text of the list combo box at search time, copied into each new cKB as its SelectedList.
    ''' </summary>
    Private strSelectedList As String = ""
    ''' <summary>
    ''' Returns the number of rows the list returned, or 0 when the keyword is empty or "*", too
    ''' short, nothing matched, or an error was reported. The search mode decides the filter: 0
    ''' keywords, 1 category/type, anything else (including "None") no filter, so every item is
    ''' requested.
    ''' </summary>
    Private Function RetreiveAllKBsFromSharePointList(ByVal strList As String, ByVal intIndex As Integer) As Long
        On Error GoTo ErrorHandler
        Dim intCount As Long = 0
        Dim strFields As String
        Dim strFilterXML As String
        Dim xmlResults As XmlNode
        Me.Cursor = Cursors.WaitCursor

        If Not ConnectToSharePointListCommonCode() Then Return 0

        Dim strEmailBodyValue As String = ""
        Dim strIDValue As String = ""
        strFilterXML = ""
        lblWarning.Visible = False

        ' Field names are written with "*" and then every "*" is swapped for a double quote, e.g.
        ' ID becomes <FieldRef Name="ID"></FieldRef>.
        strFields = "<FieldRef Name=*ID*></FieldRef>"
        strFields += "<FieldRef Name=*" & GetSharePointFieldName("Subject") & "*></FieldRef>"

        strFields += "<FieldRef Name=*" & GetSharePointFieldName("ProblemCategory") & "*></FieldRef>"
        strFields += "<FieldRef Name=*" & GetSharePointFieldName("ProblemType") & "*></FieldRef>"
        strFields = Replace(strFields, "*", Chr(34))

        Select Case intIndex
            Case 0 'Keywords
                If txtKeyword.Text <> "" And txtKeyword.Text <> "*" Then
                    ' A numeric keyword is taken as an item ID and matched exactly, not searched
                    ' as text.
                    If IsNumeric(txtKeyword.Text) Then
                        strFilterXML = "<Where>"
                        strFilterXML += getQueryXMLLogicalOperator("ID", txtKeyword.Text, "Number", "=")
                        strFilterXML += "</Where>"
                    Else
                        ' Keywords of one or two characters are rejected; three characters already
                        ' pass.
                        If Len(txtKeyword.Text) < 3 Then
                            MsgBox("You need to specify more than 3 character words", vbInformation)
                            Return 0
                        Else
                            ' CAML Or takes exactly two operands, so four contains-tests need
                            ' three nested Or elements: ((HTMLBody or Subject) or ProblemCategory)
                            ' or ProblemType.
                            strFilterXML = "<Where><Or><Or><Or>"
                            strFilterXML += getQueryXMLLogicalOperator(GetSharePointFieldName("HTMLBody"), txtKeyword.Text, "Text", CONST_CONTAINS)
                            strFilterXML += getQueryXMLLogicalOperator(GetSharePointFieldName("Subject"), txtKeyword.Text, "Text", CONST_CONTAINS)

                            strFilterXML += "</Or>" & getQueryXMLLogicalOperator(GetSharePointFieldName("ProblemCategory"), txtKeyword.Text, "Text", CONST_CONTAINS)
                            strFilterXML += "</Or>" & getQueryXMLLogicalOperator(GetSharePointFieldName("ProblemType"), txtKeyword.Text, "Text", CONST_CONTAINS)
                            strFilterXML += "</Or></Where>"
                        End If
                    End If
                Else
                    Return 0
                End If

            Case 1 'Category/Type
                ' With no category text the filter stays empty and the request is unfiltered; a
                ' type is only used together with a category.
                If cmbCategory.Text <> "" Then
                    If cmbType.Text <> "" Then
                        strFilterXML = "<Where><And>"
                        strFilterXML += getQueryXMLLogicalOperator(GetSharePointFieldName("ProblemCategory"), cmbCategory.Text, "Text", "=")
                        strFilterXML += getQueryXMLLogicalOperator(GetSharePointFieldName("ProblemType"), cmbType.Text, "Text", "=")
                        strFilterXML += "</And></Where>"
                    Else
                        strFilterXML = "<Where>"
                        strFilterXML += getQueryXMLLogicalOperator(GetSharePointFieldName("ProblemCategory"), cmbCategory.Text, "Text", "=")
                        strFilterXML += "</Where>"
                    End If
                End If

        End Select
        lblWarning.Text = "Please wait... connecting to site!"
        If mVariables.objSharePoint.ServerPath <> "" Then
            If mVariables.objSharePoint.ConnectWebs(False) Then
                'get data from current Sharepoint site
                xmlResults = mVariables.objSharePoint.GetListItems(strFields, strFilterXML)
                If xmlResults IsNot Nothing Then
                    ' A result reporting ItemCount="0" returns at once, so no branch is added to
                    ' the tree for this list.
                    If InStr(xmlResults.InnerXml, "ItemCount=" & Chr(34) & "0" & Chr(34)) > 0 Then Return 0

                    Dim xmlKB As XmlNode
                    ' Rows are read from the second child of the result; every child is counted,
                    ' even one without attributes that adds no article.
                    For Each xmlKB In xmlResults.ChildNodes(1).ChildNodes
                        intCount += 1
                        If xmlKB.Attributes IsNot Nothing Then
                            On Error GoTo ErrorHandler
                            FromXMLAttributes(xmlKB.Attributes)
                        End If
                    Next
                    'load to the tree view
                    LoadAllArticlesToTreeview(strList, strCaseProblemCategory, strCaseProblemType)
                End If
            End If
        End If

        Me.Cursor = Cursors.Default
        lblWarning.Visible = False
        Return intCount
' After reporting, the function ends with its default value of 0.
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KB.RetreiveAllKBsFromSharePointList")
    End Function
    ''' <summary>
    ''' Collects ID, subject, category and type from one row's attributes, matching each name after
    ''' removing its "ows_" prefix against the configured SharePoint field names. Rows lacking an ID
    ''' or subject are skipped, and a key already in dicList keeps its first article.
    ''' </summary>
    Public Sub FromXMLAttributes(ByRef varAttributes As XmlAttributeCollection)
        Dim xmlAttribute As XmlAttribute
        Dim intCount As Integer
        Dim strFieldName As String
        Dim strID As String = ""
        Dim strSubject As String = ""
        Dim strProblemCategory As String
        Dim strProblemType As String
        Dim objKB As cKB
        Dim strKey As String

        strProblemCategory = ""
        strProblemType = ""

        On Error GoTo ErrorHandler
        For Each xmlAttribute In varAttributes
            strFieldName = Replace(xmlAttribute.Name, "ows_", "")
            If strFieldName = "ID" Then
                strID = xmlAttribute.Value
            ElseIf strFieldName = GetSharePointFieldName("Subject") Then
                strSubject = xmlAttribute.Value
            ElseIf strFieldName = GetSharePointFieldName("ProblemCategory") Then
                strProblemCategory = xmlAttribute.Value
            ElseIf strFieldName = GetSharePointFieldName("ProblemType") Then
                strProblemType = xmlAttribute.Value
            End If
        Next
        If strID <> "" And strSubject <> "" Then
            ' The key depends on the list currently selected in mVariables, so that must be set
            ' before rows are read.
            strKey = mVariables.objSelectedConfigureList.ListSiteURL & "/" & mVariables.objSelectedConfigureList.ListName & "/" & strID
            objKB = New cKB
            With objKB
                .ID = strID
                .Subject = strSubject
                .ProblemCategory = strProblemCategory
                .ProblemType = strProblemType
                .Key = strKey
                .SelectedList = strSelectedList
            End With
            If Not dicList.ContainsKey(objKB.Key) Then
                dicList.Add(objKB.Key, objKB)
            End If
        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KB.FromXMLAttributes")
    End Sub
    ''' <summary>
    ''' Builds the branch for the current list: categories come from the team settings in their
    ''' order, and only categories that have a type list get nodes. Type nodes are created first and
    ''' removed again when no article matches, and then empty categories are removed the same way.
    ''' Articles with a blank category go straight under the list node; an article whose category or
    ''' type is not in the team settings gets no node.
    ''' </summary>
    Public Sub LoadAllArticlesToTreeview(ByVal strList As String, Optional ByVal strCaseProblemCategory As String = "", Optional ByVal strCaseProblemType As String = "")
        On Error GoTo ErrorHandler

        Dim strCategory As String = ""
        Dim strType As String = ""
        Dim objKB As cKB
        Dim strTypeKey As String = ""
        Dim objSingleList As cSingleList

        Dim nodeCategory As TreeNode = Nothing
        Dim nodeType As TreeNode = Nothing
        Dim nodeKB As TreeNode = Nothing
        Dim nodeList As TreeNode = Nothing
        Dim strKey As String = ""


        ' With no articles found at all, not even the list node is added.
        If dicList.Count > 0 Then
            nodeList = Me.tvKB.Nodes.Add(strList, strList, "list")
            nodeList.Tag = "list"
            For Each strCategory In objTeamSettings.dicProblemCategories.dicList.Values
                If objTeamSettings.problemCategoryTypes.ContainsKey(strCategory) Then
                    nodeCategory = nodeList.Nodes.Add(strCategory, strCategory, "category")
                    nodeCategory.Tag = "category"
                    objSingleList = objTeamSettings.problemCategoryTypes.Item(strCategory)
                    For Each strType In objSingleList.dicList.Values
                        strTypeKey = strType & strCategory
                        nodeType = nodeCategory.Nodes.Add(strType, strType, "type")
                        nodeType.Tag = "type"
                        For Each objKB In dicList.Values
                            ' dicList can hold articles of earlier lists in an "All" search;
                            ' rebuilding the key from the current list keeps only this list's
                            ' articles under this node.
                            strKey = mVariables.objSelectedConfigureList.ListSiteURL & "/" & mVariables.objSelectedConfigureList.ListName & "/" & objKB.ID
                            If strKey = objKB.Key Then
                                ' Category and type match after trimming spaces on both sides, so
                                ' "Mail " still files under "Mail".
                                If Trim(objKB.ProblemCategory) = Trim(strCategory) And Trim(objKB.ProblemType) = Trim(strType) Then
                                    ' The node key is the bare ID and the text is "[ID] Subject",
                                    ' e.g. "[42] Reset password"; the Tag holds the full dicList
                                    ' key that NodeClick looks up.
                                    nodeKB = nodeType.Nodes.Add(objKB.ID, "[" & objKB.ID & "] " & objKB.Subject, "kb")
                                    nodeKB.Tag = strKey
                                End If
                            End If
                        Next
                        ' The type node is found again by its key, the type name, and removed when
                        ' no article was placed under it.
                        If nodeCategory.Nodes(strType).Nodes.Count = 0 Then
                            nodeCategory.Nodes.RemoveByKey(strType)
                        Else
                            If strCaseProblemCategory = strCategory Then
                                ' The highlight is applied on every non-empty type of the matching
                                ' category, so it only needs one type with articles.
                                nodeList.Nodes(strCaseProblemCategory).BackColor = Color.Blue
                            End If
                        End If
                    Next

                    If nodeList.Nodes(strCategory).Nodes.Count = 0 Then
                        nodeList.Nodes.RemoveByKey(strCategory)
                    End If
                End If
            Next

            'add uncategorized items
            For Each objKB In dicList.Values
                ' Same current-list check as above, so uncategorized articles of other lists are
                ' not repeated under this list.
                strKey = mVariables.objSelectedConfigureList.ListSiteURL & "/" & mVariables.objSelectedConfigureList.ListName & "/" & objKB.ID
                If strKey = objKB.Key Then
                    If Trim(objKB.ProblemCategory) = "" Then
                        nodeKB = nodeList.Nodes.Add(objKB.ID, "[" & objKB.ID & "] " & objKB.Subject, "kb")
                        nodeKB.Tag = mVariables.objSelectedConfigureList.ListSiteURL & "/" & mVariables.objSelectedConfigureList.ListName & "/" & objKB.ID
                    End If
                End If
            Next

            ' Opens the whole branch so every article is visible without clicking.
            nodeList.ExpandAll()
        End If

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "KB.LoadAllArticlesToTreeview")
    End Sub
    ''' <summary>
    ''' Shared by the check box event and Load so the warning label always matches the check box
    ''' state.
    ''' </summary>
    Private Sub chkSendDirectly_Click()
        If chkSendDirectly.Checked = True Then
            lblWarning.Text = "Note that no compose inspector will be displayed!"
            lblWarning.Visible = True
        Else
            lblWarning.Visible = False
        End If
    End Sub
    Private Sub chkSendDirectly_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSendDirectly.CheckedChanged
        chkSendDirectly_Click()
    End Sub
    Private Sub cmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsert.Click
        ' Without a chosen article the form stays open and shows a warning instead.
        If SelectedID <> "" Then
            If chkSendDirectly.Checked Then
                blnSendDirectly = True
            Else
                blnSendDirectly = False
            End If

            ' Hides rather than closes, so the caller can still read objKB, blnSendDirectly and
            ' the format fields.
            Me.Hide()
        Else
            lblWarning.Text = "Please select a KB item to insert!"
            lblWarning.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Closing through the title bar leaves no selected ID and no article.
    ''' </summary>
    Private Sub frmSelectKB_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SelectedID = ""
        objKB = Nothing
    End Sub
    ''' <summary>
    ''' Saves the options before the form goes away; the close itself is not cancelled, so
    ''' FormClosed then clears the selection.
    ''' </summary>
    Private Sub frmSelectKB_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Restores the dialog from saved UI values, fills the list and category combos, and runs a
    ''' search at once when a single list is preselected.
    ''' </summary>
    Private Sub frmSelectKB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        objUISettings = New cUISettings
        objUISettings.ReadSelectKBUIValues()

        Dim objConfiguredList As cConfiguredList

        With cmbSharePointLists
            If objClientSettings.objConfiguredListsKB.DicList.Count > 0 Then
                For Each objConfiguredList In objClientSettings.objConfiguredListsKB.DicList.Values
                    ' Each entry reads "ListName (ListSiteURL)", the text GetKeyForSelectedList
                    ' later turns back into a configured-list key.
                    .Items.Add(objConfiguredList.ListName & " (" & objConfiguredList.ListSiteURL & ")")
                Next
            End If

            ' "All" is offered only when at least one list is configured; with none, list choice
            ' and search are disabled.
            If objClientSettings.objConfiguredListsKB.DicList.Count > 0 Then
                .Items.Add("All")
            Else
                cmbSharePointLists.Enabled = False
                cmdSearch.Enabled = False
            End If
            ' A configured default list wins over the last-used one; errors while selecting either
            ' are ignored.
            If objClientSettings.strDefaultKBList <> "" Then
                On Error Resume Next
                .SelectedItem = objClientSettings.strDefaultKBList
                Err.Clear()
            Else
                On Error Resume Next
                .SelectedItem = objUISettings.SelectKB_SharePointList
                Err.Clear()
            End If

        End With

        With objUISettings
            On Error GoTo ErrorHandler
            ' The value was saved as CInt of a Boolean, so True is stored as -1 and CBool(-1)
            ' gives True again.
            chkSendDirectly.Checked = CBool(.SelectKB_SendDirectly)
            intSelectedFormatEmbed = .SelectKB_SelectedFormat

            Select Case intSelectedFormatEmbed
                Case 0
                    optDOC.Checked = True
                Case 1
                    optMHT.Checked = True
                Case 2
                    optHTML.Checked = True
                Case 3
                    optPDF.Checked = True
                Case 4
                    optXPS.Checked = True
                Case 5
                    optURL.Checked = True
            End Select

            If intSelectedFormatEmbed = 2 Or intSelectedFormatEmbed = 5 Then
                frameAttachmentNaming.Visible = False
            Else
                frameAttachmentNaming.Visible = True
            End If

            ' Index 2 ("None") is chosen last, and that selection change hides both search panels
            ' through its event handler.
            With Me.cmbSearchFields
                .Items.Add("Keywords")
                .Items.Add("Category/Type")
                .Items.Add("None")
                .SelectedIndex = 2
            End With

            ' The first category is shown and its types are loaded, so the category search has
            ' values before the user touches the combo.
            subAddToComboOrList(Me.cmbCategory, objClientSettings.dicProblemCategories.dicList, True)
            If Me.cmbCategory.Items.Count > 0 Then
                Me.cmbCategory.Text = CStr(cmbCategory.Items.Item(0))
                If objClientSettings.problemCategoryTypes.ContainsKey(cmbCategory.Text) Then
                    Dim objCategoryTypes As cSingleList = Nothing
                    On Error Resume Next
                    objCategoryTypes = objClientSettings.problemCategoryTypes.Item(cmbCategory.Text)
                    Err.Clear()
                    If objCategoryTypes IsNot Nothing Then
                        subAddToComboOrList(Me.cmbType, objCategoryTypes.dicList, True)
                    End If
                End If
            End If

            Select Case .SelectKB_ArticleNaming
                Case 0 'ID
                    optID.Checked = True
                Case 1 'Subject
                    optSubject.Checked = True
                Case 2 'Both
                    optBoth.Checked = True
            End Select

            ' A saved minimized state opens as Normal and keeps the designer size; any other state
            ' also restores the saved width and height.
            Me.WindowState = CType(.SelectKB_WindowState, FormWindowState)
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.Width = .SelectKB_Width
                Me.Height = .SelectKB_Height
            End If

        End With
        chkSendDirectly_Click()
        ' Only a single preselected list is searched on opening; the mode is "None" here, so that
        ' search requests every item of the list.
        If cmbSharePointLists.Text <> "" Then
            If cmbSharePointLists.Text <> "All" Then
                cmdSearch_Click(Nothing, Nothing)
            End If
        End If

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSelectKB.Load")
    End Sub
    ''' <summary>
    ''' Writes the dialog's options back to cUISettings and stores them; called while the form is
    ''' closing.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo ErrorHandler
        Dim intSelectedFormat As Integer

        With objUISettings

            ' CInt of True is -1, which Load turns back into True with CBool.
            .SelectKB_SendDirectly = CInt(chkSendDirectly.Checked)

            If optDOC.Checked Then
                intSelectedFormat = 0
            ElseIf optMHT.Checked Then
                intSelectedFormat = 1
            ElseIf optHTML.Checked Then
                intSelectedFormat = 2
            ElseIf optPDF.Checked Then
                intSelectedFormat = 3
            ElseIf optXPS.Checked Then
                intSelectedFormat = 4
            ElseIf optURL.Checked Then
                intSelectedFormat = 5
            End If
            .SelectKB_SelectedFormat = intSelectedFormat
            If optID.Checked = True Then 'ID
                intSelectedNamingScheme = 0
            ElseIf optSubject.Checked = True Then 'Subject
                intSelectedNamingScheme = 1
            ElseIf optBoth.Enabled = True Then 'Both
                intSelectedNamingScheme = 2
            End If

            .SelectKB_ArticleNaming = intSelectedNamingScheme
            ' A minimized state is never saved, so the previously stored state remains.
            If Me.WindowState <> FormWindowState.Minimized Then
                .SelectKB_WindowState = CType(Me.WindowState, Integer)
            End If
            On Error Resume Next

            .SelectKB_SharePointList = cmbSharePointLists.Text
            Err.Clear()
            ' Size is saved only in Normal state, so a maximized window does not overwrite the
            ' last normal size.
            If Me.WindowState = FormWindowState.Normal Then
                .SelectKB_Width = Me.Width
                .SelectKB_Height = Me.Height
            End If
        End With
        objUISettings.SaveSelectKBUIValues()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SelectKB.SaveUISettings")
    End Sub
    ''' <summary>
    ''' Each format option handler stores its format code and shows the naming frame; only the HTML
    ''' and URL handlers end with it hidden.
    ''' </summary>
    Private Sub optDOC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDOC.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 0
        If intSelectedFormatEmbed = 2 Then frameAttachmentNaming.Visible = False
    End Sub
    Private Sub optMHT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMHT.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 1

        If intSelectedFormatEmbed = 2 Then frameAttachmentNaming.Visible = False
    End Sub
    Private Sub optHTML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optHTML.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 2
        If intSelectedFormatEmbed = 2 Then frameAttachmentNaming.Visible = False
    End Sub
    Private Sub optPDF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPDF.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 3
        If intSelectedFormatEmbed = 2 Then frameAttachmentNaming.Visible = False
    End Sub
    Private Sub optXPS_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optXPS.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 4
        If intSelectedFormatEmbed = 2 Then frameAttachmentNaming.Visible = False
    End Sub
    ''' <summary>
    ''' Updates the selection from a clicked node; only article nodes set SelectedID and objKB.
    ''' </summary>
    Private Sub NodeClick(ByVal tnNode As TreeNode)
        On Error GoTo ErrorHandler
        Dim strSelectedName As String = ""
        Dim strValueText As String

        ' List, category and type nodes carry their kind in Tag. Article nodes carry their dicList key,
        ' which is used for the lookup below.
        If tnNode.Tag = "list" Then
            SelectedID = ""
            ' Keeps the node's own icon when selected.
            tnNode.SelectedImageKey = "list"
        ElseIf tnNode.Tag = "category" Then
            SelectedID = ""
            tnNode.SelectedImageKey = "category"
        ElseIf tnNode.Tag = "type" Then
            SelectedID = ""
            tnNode.SelectedImageKey = "type"
        Else
            SelectedID = CStr(tnNode.Tag)
            tnNode.SelectedImageKey = "kb"
            ' A Tag missing from dicList raises an error that goes to the error handler, leaving
            ' SelectedID set but objKB unchanged.
            objKB = dicList.Item(SelectedID)
        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Search.NodeClick")
    End Sub
    ''' <summary>
    ''' Only mouse clicks update the selection; errors from NodeClick are suppressed here.
    ''' </summary>
    Private Sub tvKB_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvKB.NodeMouseClick
        On Error Resume Next
        NodeClick(e.Node)
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Clears the selection so the caller sees no article after the form is hidden.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SelectedID = ""
        objKB = Nothing
        Me.Hide()
    End Sub
    ''' <summary>
    ''' URL (code 5) leaves the naming frame hidden, like HTML.
    ''' </summary>
    Private Sub optURL_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optURL.CheckedChanged
        frameAttachmentNaming.Visible = True
        intSelectedFormatEmbed = 5
        If intSelectedFormatEmbed = 5 Then frameAttachmentNaming.Visible = False
    End Sub
    ''' <summary>
    ''' Runs a search over the chosen list, or over every list entry when "All" is selected, and
    ''' totals the rows found.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        On Error GoTo ErrorHandler
        Dim intIndex As Integer
        Dim strFields As String
        Dim strFilterXML As String
        Dim blnSharePointSearchStarted As Boolean

        Dim strKey As String = ""
        On Error GoTo ErrorHandler

        lblWarning.Text = "Please Wait... retrieving KB articles"
        lblWarning.Visible = True
        ' Each search starts from an empty dictionary, tree and total, with no article chosen.
        ' Results accumulate only across the lists of one "All" search.
        dicList.Clear()
        intTotalTicketsFound = 0
        SelectedID = ""
        objKB = Nothing
        tvKB.Nodes.Clear()
        strSelectedList = cmbSharePointLists.Text

        intIndex = cmbSearchFields.SelectedIndex
        blnSharePointSearchStarted = True

        ' Team settings are loaded on the first search only, after making sure the current user's
        ' name and email are known; if reading them fails, the search stops here.
        If objTeamSettings Is Nothing Then
            If strUserName = "" Then 'ensure the email address and name first!
                GetCurrentUser(strUserName, strUserEmail)
            End If
            objTeamSettings = New cTeamSettings
            objTeamSettings.blnClientMode = True
            blnSharePointSearchStarted = objTeamSettings.ReadSettingsData
        End If

        If blnSharePointSearchStarted = False Then Exit Sub
        ' The combo text is turned into a configured-list key to find the list in the team
        ' settings.
        If strSelectedList <> "All" Then
            strKey = GetKeyForSelectedList(strSelectedList)
            On Error Resume Next
            ' Must be set before each retrieval, because article keys and tree filtering read
            ' mVariables.objSelectedConfigureList. A key missing from the team settings leaves it
            ' Nothing, so no list is searched.
            objSelectedConfigureList = Nothing
            objSelectedConfigureList = objTeamSettings.objConfiguredListsKB.DicList.Item(strKey)
            Err.Clear()
            If Not objSelectedConfigureList Is Nothing Then
                intTotalTicketsFound = RetreiveAllKBsFromSharePointList(strSelectedList, intIndex)
            End If
        Else
            Dim i As Integer
            ' Every combo entry except "All" is searched in turn; each result count is added to
            ' the running total.
            For i = 0 To cmbSharePointLists.Items.Count - 1

                strSelectedList = CStr(cmbSharePointLists.Items.Item(i))
                If strSelectedList <> "All" Then
                    strKey = GetKeyForSelectedList(CStr(cmbSharePointLists.Items.Item(i)))
                    On Error Resume Next
                    objSelectedConfigureList = Nothing
                    objSelectedConfigureList = objTeamSettings.objConfiguredListsKB.DicList.Item(strKey)
                    Err.Clear()

                    If Not objSelectedConfigureList Is Nothing Then
                        intTotalTicketsFound = RetreiveAllKBsFromSharePointList(strSelectedList, intIndex) + intTotalTicketsFound
                    End If
                End If
            Next
        End If

        ' The cursor is reset here as well, because an empty result leaves the retrieval function
        ' before it resets the cursor.
        Me.Cursor = Cursors.Default

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Search.cmbCategory_SelectedIndexChanged")
    End Sub
    ''' <summary>
    ''' Shows the panel for the chosen search mode; both search modes need the taller top row (80)
    ''' and "None" the short one (50).
    ''' </summary>
    Private Sub cmbSearchFields_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbSearchFields.SelectedIndexChanged
        panelCategory.Visible = False
        panelKeywords.Visible = False
        Select Case cmbSearchFields.SelectedIndex
            Case 0 'Keywords
                panelKeywords.Visible = True
                Me.tlp1.RowStyles.Item(0).Height = 80
            Case 1 'Category/Type
                panelCategory.Visible = True
                Me.tlp1.RowStyles.Item(0).Height = 80
            Case 2 'None
                Me.tlp1.RowStyles.Item(0).Height = 50
        End Select
    End Sub
    ''' <summary>
    ''' Reloads the type combo for the chosen category from the client settings; an unknown category
    ''' leaves it empty.
    ''' </summary>
    Private Sub cmbCategory_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbCategory.SelectedIndexChanged
        On Error GoTo ErrorHandler
        Dim objCategoryTypes As cSingleList
        With cmbType
            .Items.Clear()
            If objClientSettings.dicProblemCategories.dicList.ContainsKey(cmbCategory.Text) Then
                On Error Resume Next
                ' A lookup error is ignored, leaving objCategoryTypes Nothing so no types are
                ' added.
                objCategoryTypes = objClientSettings.problemCategoryTypes.Item(cmbCategory.Text)
                Err.Clear()
                If objCategoryTypes IsNot Nothing Then
                    subAddToComboOrList(cmbType, objCategoryTypes.dicList, True)
                End If
            End If
        End With
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Search.cmbCategory_SelectedIndexChanged")
    End Sub
    Private Sub tvKB_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles tvKB.AfterSelect

    End Sub

End Class
