' Dialog that lets the user pick a SharePoint list (or, in manager mode, a site paired with the
' TeamKBSettings name) and returns the choice through the public Selected* fields after hiding
' itself. On load it fills in the address from the saved list configuration or, when choosing the
' settings list, from the caller's Selected* values. It also fills the address drop-down from a
' registry history and runs a first retrieval. Enter, a drop-down pick or the retrieve button only
' clear the outputs and start tmrRetrieve; its tick builds the tree of sites and their lists, or
' selects a list named directly in the address. Node clicks fill the outputs, and confirm or
' double-click accept them only when both list name and site URL are set.
Imports System.Xml

Public Class fChooseSharePointList
    Public SelectedListName As String '// selected list name - OUTPUT
    Public SelectedSiteURL As String '// selected site URL where the list is located - OUTPUT
    ''' <summary>
    ''' Holds the list name to auto-select once the tree is built; RetreiveSharePointList borrows it
    ''' briefly for a name parsed from the address and then puts the saved value back.
    ''' </summary>
    Private strListName As String = "" '// list name entered by user (if any) - INPUT
    Public SelectedListGUID As String '// GUID for chosen list
    ''' <summary>
    ''' When True, the caller's SelectedSiteURL and SelectedListName are also read as the starting
    ''' address and list at load.
    ''' </summary>
    Public blnSelectSettingsList As Boolean = False '// displays the settings list only if set to true
    ''' <summary>
    ''' When True, clicking a site node selects that site with the list name TeamKBSettings and an
    ''' empty GUID; otherwise a site click clears the outputs.
    ''' </summary>
    Public blnManagerMode As Boolean = False
    Public blnLoadSavedListSettings As Boolean = True '// whether to load the saved list from the settings or not
    ''' <summary>
    ''' Passed unchanged to GetAllLists for every site to choose which lists are fetched.
    ''' </summary>
    Public intListType As Integer = 0
    ''' <summary>
    ''' Set and cleared only by tmrRetrieve_Tick around its own retrieval call.
    ''' </summary>
    Private blnRetrieving As Boolean '// a timed retrieval is running

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Emptying the outputs before hiding lets the caller see that nothing was chosen.
        SelectedListName = ""
        SelectedSiteURL = ""
        Me.Hide()
    End Sub

    Private Sub cmdConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfirm.Click
        SelectList()
    End Sub

    Private Sub cmdRetrieveLists_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetrieveLists.Click
        ShowAllSharePointLists()
    End Sub

    Private Function GetParentSiteURL(ByVal strSubSiteUrL As String) As String
        Dim intPos As Int64
        Dim strParentSite As String

        On Error GoTo L0

        strParentSite = fncClearEndSlash(strSubSiteUrL)

        If Len(strParentSite) > 7 Then
            intPos = InStrRev(strParentSite, "/")
            strParentSite = Microsoft.VisualBasic.Left(strParentSite, CInt(intPos))
        End If

        GetParentSiteURL = fncClearEndSlash(strParentSite)

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetParentSiteURL")
        GetParentSiteURL = ""
    End Function

    ''' <summary>
    ''' Asks the lists service for the named list and, when a node with a GUID comes back, writes
    ''' the GUID, the name and the connection's ServerPath into the outputs and returns True. It
    ''' returns False when the lists service does not connect, the list is not found or no GUID is
    ''' read, leaving the outputs untouched.
    ''' </summary>
    Private Function IsDirectSharePointListPath(ByVal objSharePointList As cSharePointConnection, ByVal strListName As String) As Boolean
        On Error GoTo L0

        Dim xnList As XmlNode
        ' GetListInfo keeps the lists service of the site connected before; the typed site may differ.
        If Not objSharePointList.ConnectLists(False) Then Exit Function
        xnList = objSharePointList.GetListInfo("", strListName, False)
        IsDirectSharePointListPath = False
        If xnList IsNot Nothing Then
            Dim strTemp As String = GetListGUID(xnList)
            If strTemp <> "" Then
                SelectedListGUID = strTemp
                SelectedListName = strListName
                SelectedSiteURL = objSharePointList.ServerPath
                IsDirectSharePointListPath = True
            End If
        End If

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.IsDirectSharePointListPath")
    End Function

    ''' <summary>
    ''' Rebuilds tvSites from the address box. It splits the box into site and list name, tries the
    ''' direct-list shortcut, then lists either the one site or all sites and adds each site's lists
    ''' under its node. Site nodes are keyed and tagged by site URL; list nodes are keyed by list
    ''' URL and tagged with the list GUID, which NodeClick uses to tell them apart. blnStartUp only
    ''' disables the shortcut.
    ''' </summary>
    Private Sub RetreiveSharePointList(Optional ByVal blnStartUp As Boolean = False)
        On Error GoTo L0

        If objSharePoint Is Nothing Then
            objSharePoint = New cSharePointConnection
        End If

        Dim blnEnabled As Boolean
        Dim colSites As Dictionary(Of String, cField) = Nothing
        Dim intCnt As Integer
        Dim objSites As cField
        Dim objLists As Dictionary(Of String, cField) = Nothing
        Dim objList As cField
        Dim objNode As TreeNode
        Dim objNodeList As TreeNode = Nothing
        Dim objParentNode As TreeNode = Nothing
        Dim objNodeResult As TreeNode
        Dim strOriginalSiteURL As String
        Dim strOriginalListName As String
        Dim tnSites() As TreeNode
        Dim strParentSiteURL As String
        Dim tnParentSite As TreeNode

        objNode = Nothing
        objNodeList = Nothing
        strOriginalSiteURL = ""
        objParentNode = Nothing
        strOriginalListName = ""
        strParentSiteURL = ""

        lblWarning.Visible = False

        tvSites.Nodes.Clear()

        ' An empty address leaves the tree cleared and does nothing else, which is the whole
        ' effect of the start-up call from Load.
        If Trim(txtSiteURL.Text) = "" Then
            Exit Sub
        End If

        ' strListName is emptied so that only a name taken from the address counts for the
        ' shortcut below; the saved name is restored afterwards.
        strOriginalListName = strListName
        strListName = ""
        strOriginalSiteURL = GetSiteURLAndListName(Trim(txtSiteURL.Text), strListName)
        '//
        '// Set the URL
        '//
        objSharePoint.ServerPath = strOriginalSiteURL
        lblWarning.Text = "Please wait... connecting to site!"
        lblWarning.Visible = True

        ' At start-up the shortcut is skipped. Otherwise an address that already names a list the
        ' tree would show (only TeamKBSettings in settings mode, any other list otherwise) selects
        ' it and hides the dialog without building the tree.
        If Not blnStartUp Then
            If objSharePoint.ServerPath <> "" Then
                If strListName <> "" And (LCase(strListName) = LCase("TeamKBSettings")) = blnSelectSettingsList Then
                    If IsDirectSharePointListPath(objSharePoint, strListName) Then
                        SelectList()
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' From here the auto-select further down matches the name saved before this call, not one
        ' parsed from the address.
        strListName = strOriginalListName

        If objSharePoint.ServerPath <> "" Then
            ' The box now holds only the site part, which the registry save and the auto-select match
            ' further down rely on.
            txtSiteURL.Text = strOriginalSiteURL

            ' A failed ConnectWebs (bad address or credentials) skips the whole tree build.
            If objSharePoint.ConnectWebs(False) = True Then
                ' Without subsites only the typed site itself is listed, as a single entry keyed
                ' by its URL without end slash.
                If Not chkShowSubsites.Checked Then
                    Dim objField As New cField
                    objField.sName = fncClearEndSlash(strOriginalSiteURL)
                    objField.sURL = fncClearEndSlash(strOriginalSiteURL)
                    colSites = New Dictionary(Of String, cField)
                    colSites.Add(objField.sURL, objField)
                Else
                    colSites = objSharePoint.GetAllSites
                End If

                If Not colSites Is Nothing Then
                    If colSites.Count > 0 Then
                        ' The address joins the history only when at least one site was found, and
                        ' is added to the drop-down only when the registry save reports it as new,
                        ' so the drop-down gets no duplicate from here.
                        If saveURLsToRegistry(fncClearEndSlash(HTML_EncodeFromRecordset(Trim(txtSiteURL.Text)))) Then
                            txtSiteURL.Items.Add(LCase(fncClearEndSlash(HTML_EncodeFromRecordset(Trim(txtSiteURL.Text)))))
                        End If

                        lblWarning.Text = "Please wait... retrieving sites and lists"
                        lblWarning.Visible = True

                        For Each objSites In colSites.Values
                            ' DoEvents keeps the form responsive between sites; it is also what
                            ' lets tmrRetrieve_Tick fire during a retrieval.
                            Application.DoEvents()
                            intCnt += 1
                            On Error GoTo L0
                            lblWarning.Text = "Please wait... retrieving site '" & objSites.sName & "'"
                            '//
                            '// get the parent
                            '//
                            strParentSiteURL = GetParentSiteURL(objSites.sURL)
                            ' Find searches the whole tree for the parent key, so a subsite is
                            ' nested under its parent only if the parent came earlier in colSites;
                            ' otherwise it becomes a root.
                            tnSites = tvSites.Nodes.Find(strParentSiteURL, True)

                            If tnSites.Length > 0 Then
                                '//
                                '// site found! so add it as a child
                                '//
                                tnParentSite = tnSites(0)
                                objNode = tnParentSite.Nodes.Add(objSites.sURL, objSites.sName & " (" & LCase(objSites.sURL) & ")", "site")
                                objNode.Tag = objSites.sURL

                            Else '// does not exist
                                ' When a root with this key already exists, objNode stays Nothing
                                ' (it is reset after every site), so the repeated site's lists are
                                ' skipped.
                                If Not tvSites.Nodes.ContainsKey(objSites.sURL) Then
                                    '//
                                    '// site not found! so add it as the root
                                    '//
                                    objNode = tvSites.Nodes.Add(objSites.sURL, objSites.sName & " (" & LCase(objSites.sURL) & ")", "site")
                                    objNode.Tag = objSites.sURL
                                End If
                            End If

                            If Not objNode Is Nothing Then
                                objNode.ImageKey = "site"
                            End If

                            ' The site URL is passed with exactly one end slash.
                            objLists = objSharePoint.GetAllLists(fncClearEndSlash(objSites.sURL) & "/", intListType)

                            If Not objLists Is Nothing Then
                                If objLists.Count > 0 Then
                                    For Each objList In objLists.Values
                                        Application.DoEvents()
                                        blnEnabled = True

                                        ' Settings mode keeps only TeamKBSettings; normal mode
                                        ' keeps every list except it, both compared without case.
                                        If blnSelectSettingsList = True Then
                                            If LCase("TeamKBSettings") <> LCase(objList.sName) Then
                                                blnEnabled = False
                                            End If
                                        Else
                                            If LCase("TeamKBSettings") = LCase(objList.sName) Then
                                                blnEnabled = False
                                            End If
                                        End If

                                        If blnEnabled Then
                                            If Not objNode Is Nothing Then
                                                ' The list URL is the child key, so a list returned
                                                ' twice for one site appears once.
                                                If Not objNode.Nodes.ContainsKey(objList.sURL) Then
                                                    objNodeList = objNode.Nodes.Add(objList.sURL, objList.sName, "list")
                                                    objNodeList.Tag = objList.GUID
                                                    objNodeList.ImageKey = "list"
                                                    ' strOriginalSiteURL is reused here for the site
                                                    ' part of the list's URL; its earlier value is no
                                                    ' longer needed.
                                                    strOriginalSiteURL = GetSiteURLAndListName(objList.sURL, "")

                                                    ' A list is auto-selected when its site equals the
                                                    ' address box and its name equals strListName, both
                                                    ' without case; NodeClick then fills the outputs as
                                                    ' a click would.
                                                    If LCase(fncClearEndSlash(HTML_EncodeFromRecordset(Trim(txtSiteURL.Text)))) = LCase(fncClearEndSlash(strOriginalSiteURL)) Then
                                                        If LCase(objList.sName) = LCase(strListName) Then
                                                            tvSites.SelectedNode = objNodeList
                                                            NodeClick(objNodeList)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            objNode = Nothing
                        Next
                    End If
                End If

                lblWarning.Text = ""
            Else
                lblWarning.Text = "Invalid site or credential! Please try again!"
                lblWarning.Visible = True
            End If
        Else
            lblWarning.Text = "Please enter a valid SharePoint website!"
        End If

        ' The cleanup below runs on success and on the invalid-site path alike, and leaves the
        ' warning label hidden.
        tvSites.ExpandAll()

        If Not colSites Is Nothing Then : colSites.Clear() : End If

        colSites = Nothing
        lblWarning.Visible = False

        If Not objLists Is Nothing Then : objLists.Clear() : End If

        objLists = Nothing
        objSites = Nothing
        objList = Nothing

        Exit Sub

L0:
        ' Stopping the timer keeps a pending tick from starting another retrieval after a failure.
        tmrRetrieve.Enabled = False
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.RetreiveSharePointList")
    End Sub

    ''' <summary>
    ''' Closing the window, rather than hiding it through SelectList, counts as cancel: the outputs
    ''' are emptied.
    ''' </summary>
    Private Sub fChooseSharePointList_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SelectedListName = ""
        SelectedSiteURL = ""
    End Sub

    Private Sub fChooseSharePointList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo L0

        If objUISettings Is Nothing Then
            objUISettings = New cUISettings
        End If

        objUISettings.ReadSPListDialogUIValues()

        ' Restores the dialog size saved by SelectList.
        Me.Width = objUISettings.SPListDialog_Width
        Me.Height = objUISettings.SPListDialog_Height
        lblSelectListOrSite.Text = "Select a SharePoint site or list to continue"

        '//
        '// If we have selected an existing list, use that existing one, otherwise
        '// most likely we are entering a new list.
        '//
        If Not blnSelectSettingsList Then
            If blnLoadSavedListSettings Then
                txtSiteURL.Text = objSelectedConfigureList.ListSiteURL
                strListName = objSelectedConfigureList.ListName
                SelectedListGUID = objSelectedConfigureList.ListGUID

                If Trim(txtSiteURL.Text) = "" Then
                    txtSiteURL.Text = objSelectedConfigureList.ListSiteURL
                End If
            End If
        Else
            ' The caller's values serve as input here and are then cleared, so after the dialog
            ' they hold only a new choice.
            txtSiteURL.Text = SelectedSiteURL
            strListName = SelectedListName
            SelectedListGUID = ""
            SelectedSiteURL = ""
            SelectedListName = ""
        End If

        LoadURLsFromRegistry()

        ' With a filled-in address the direct-list shortcut is allowed, so the dialog can select a
        ' list and hide during Load; with an empty box the call only clears the tree.
        If Trim(txtSiteURL.Text) <> "" Then
            RetreiveSharePointList(False)
        Else
            RetreiveSharePointList(True)
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "TTS_M.Form_Load")
    End Sub

    ''' <summary>
    ''' Copies a tree node into the output fields. A tag starting with { is treated as a list GUID,
    ''' anything else as a site URL. A list takes its site from the parent node's tag; if that tag
    ''' is empty, the previous SelectedSiteURL stays. Errors are ignored.
    ''' </summary>
    Private Sub NodeClick(ByVal tnNode As TreeNode)
        On Error Resume Next

        Dim strParentURL As String

        strParentURL = ""

        If Microsoft.VisualBasic.Left(tnNode.Tag, 1) <> "{" Then
            If blnManagerMode Then
                SelectedSiteURL = tnNode.Tag
                SelectedListName = "TeamKBSettings"
                SelectedListGUID = ""
            Else
                ' Outside manager mode a site is not a valid choice, so the outputs are cleared
                ' and confirm will show the warning.
                SelectedListName = ""
                SelectedSiteURL = ""
                SelectedListGUID = ""
            End If
            tnNode.SelectedImageKey = "site"
        Else
            SelectedListName = tnNode.Text
            strParentURL = tnNode.Parent.Tag
            '//
            '// If no parent URL is available, means we selected the root
            '//
            If strParentURL <> "" Then
                SelectedSiteURL = strParentURL
            End If

            SelectedListGUID = tnNode.Tag
            tnNode.SelectedImageKey = "selected"
        End If

        Err.Clear()
    End Sub

    Private Sub tvSites_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvSites.DoubleClick
        SelectList()
    End Sub

    Private Sub tvSites_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvSites.NodeMouseClick
        On Error Resume Next

        NodeClick(e.Node)
        Err.Clear()
    End Sub

    Private Sub fChooseSharePointList_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
    End Sub

    Private Sub fChooseSharePointList_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        On Error Resume Next

        ' Sets a minimum size of 530 by 500 once the user finishes resizing; smaller sizes can
        ' appear during the drag.
        If Me.Width < 530 Then : Me.Width = 530 : End If
        If Me.Height < 500 Then : Me.Height = 500 : End If

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs the retrieval requested by ShowAllSharePointLists on a later tick, after that handler
    ''' has returned. The timer is switched off first so one request leads to one retrieval.
    ''' </summary>
    Private Sub tmrRetrieve_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRetrieve.Tick
        On Error GoTo L0

        ' A retrieval still running (its DoEvents let this tick in) is not cut short: the timer
        ' stays on and the new request runs once it has ended.
        If blnRetrieving Then Exit Sub
        tmrRetrieve.Stop()
        tmrRetrieve.Enabled = False
        blnRetrieving = True
        RetreiveSharePointList(False)
        blnRetrieving = False
        ' Hides the wait indicators shown by ShowAllSharePointLists.
        lblWait.Visible = False
        pb.Visible = False

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "modSharePoint.tmrRetrieve_Tick")
    End Sub

    ''' <summary>
    ''' Fills the drop-down from the CRLF-separated URLsList registry value, lower-cased and
    ''' skipping empty entries; a failing read is ignored and adds nothing.
    ''' </summary>
    Private Sub LoadURLsFromRegistry()
        On Error GoTo L0

        Dim strURLS As String
        Dim tokens
        Dim token

        On Error Resume Next

        strURLS = ReadSettingFromRegistry("", "URLsList", "")

        Err.Clear()

        On Error GoTo L0

        If strURLS <> "" Then
            tokens = Split(strURLS, vbCrLf)

            For Each token In tokens
                If CStr(token) <> "" Then
                    txtSiteURL.Items.Add(LCase(CStr(token)))
                End If
            Next
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.LoadURLsFromRegistry")
    End Sub

    Private Function saveURLsToRegistry(ByVal strURL As String) As Boolean
        On Error GoTo L1

        Dim strURLs As String
        Dim tokens
        Dim token
        Dim blnAdd As Boolean
        Dim intCounter As Integer

        On Error Resume Next

        strURLs = ReadSettingFromRegistry("", "URLsList", "")

        Err.Clear()

        On Error GoTo L1

        blnAdd = True

        tokens = Split(strURLs, vbCrLf)

        If strURLs <> "" Then
            For Each token In tokens
                If token <> "" Then
                    If LCase(CStr(token)) = LCase(strURL) Or LCase(CStr(token)) = LCase(strURL) & "/" Or LCase(CStr(token)) & "/" = LCase(strURL) Then
                        blnAdd = False
                        Exit For
                    End If
                End If
            Next
        End If

        If blnAdd Then
            saveURLsToRegistry = True
            '//
            '// Only keep 20 URLS
            '//
            intCounter = 0
            strURLs = ""

            For Each token In tokens
                If token <> "" Then
                    ' Only the first 19 older entries are copied; the new URL makes 20.
                    If intCounter < 19 Then
                        If strURLs = "" Then
                            strURLs = LCase(CStr(token))
                        Else
                            strURLs = strURLs & vbCrLf & LCase(CStr(token))
                        End If
                        intCounter += 1
                    End If
                End If
            Next

            If strURLs = "" Then
                strURLs = LCase(strURL)
            Else
                strURLs = LCase(strURL) & vbCrLf & strURLs
            End If

            On Error Resume Next
            WriteSettingToRegistry("", "URLsList", strURLs)
            Err.Clear()
        End If

        Exit Function

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.saveURLsToRegistry")
        saveURLsToRegistry = False
    End Function

    Private Sub txtSiteURL_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSiteURL.KeyUp
        ' Enter in the address box starts a retrieval, like the retrieve button.
        If e.KeyCode = Keys.Enter Then
            ShowAllSharePointLists()
        End If
    End Sub

    Private Sub txtSiteURL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSiteURL.SelectedIndexChanged
        ' Picking a history entry starts a retrieval as well.
        ShowAllSharePointLists()
    End Sub

    ''' <summary>
    ''' Clears the outputs and shows the wait indicators, then leaves the retrieval to
    ''' tmrRetrieve_Tick through the timer.
    ''' </summary>
    Private Sub ShowAllSharePointLists()
        On Error GoTo L0

        On Error Resume Next

        SelectedListName = ""
        SelectedSiteURL = ""
        pb.Visible = True
        lblWait.Visible = True
        tmrRetrieve.Enabled = True

        Err.Clear()

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ShowAllSharePointLists")
    End Sub

    ''' <summary>
    ''' Accepts the current choice only when both SelectedListName and SelectedSiteURL are set. It
    ''' then saves the dialog size for the next Load and hides with the outputs kept. Otherwise a
    ''' warning is shown and the dialog stays open.
    ''' </summary>
    Private Sub SelectList()
        On Error GoTo L0

        If SelectedListName <> "" And SelectedSiteURL <> "" Then

            On Error Resume Next
            '//
            '// Save the UI settings
            '//

            If Not objUISettings Is Nothing Then
                objUISettings.SPListDialog_Width = Me.Width
                objUISettings.SPListDialog_Height = Me.Height
                objUISettings.SaveSPListDialogUIValues()
                Err.Clear()
            End If

            Me.Hide()
        Else
            lblWarning.Text = "Please select a SharePoint list to continue!"
            lblWarning.Visible = True
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SelectList")
    End Sub

    Private Sub tvSites_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvSites.AfterSelect

    End Sub

    ' The chooser ends its modal run with Hide.
    Private Sub fChooseSharePointList_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        EnableFormsUnder(Me)
    End Sub
End Class
