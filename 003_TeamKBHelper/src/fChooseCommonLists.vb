''' <summary>
''' Lets the user choose a new KB SharePoint list mapping or an existing entry from
''' objTeamSettings.objConfiguredListsKB, shown in lvLists, and can delete an existing entry. The
''' result goes back through shared state: SelectedKey gets "NEW", the chosen item's Tag, or "" on
''' cancel. CommonConfiguredLists gets the configured-list collection. The form hides itself rather
''' than closing once a choice is made.
''' </summary>
Public Class fChooseCommonLists

    ''' <summary>
    ''' With no configured lists, the existing option is disabled and the new option is forced, so
    ''' OK can only produce "NEW".
    ''' </summary>
    Private Sub fChooseCommonLists_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error GoTo ErrHandler
        Me.Text = "Settings : KB SharePoint Lists"
        objTeamSettings.objConfiguredListsKB.ToListView(Me.lvLists)
        If Me.lvLists.Items.Count > 0 Then
            Me.optExisting.Checked = True
            Me.cmdDelete.Enabled = True
        Else
            Me.cmdDelete.Enabled = False
            Me.optNew.Checked = True
            Me.optExisting.Enabled = False
        End If
        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists_Load")
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, and this handler does not test
    ''' Checked.
    ''' </summary>
    Private Sub optExisting_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optExisting.CheckedChanged
        Me.lvLists.Enabled = True
        Me.lblWarning.Text = ""
        Me.lblWarning.Visible = True
    End Sub

    Private Sub optNew_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNew.CheckedChanged
        Me.lvLists.Enabled = False
        Me.lblWarning.Visible = False
    End Sub

    ''' <summary>
    ''' The mSharePoint sign-in fields are blanked and set to Auto on every call, even when no row
    ''' is selected and the form stays open. In that case only the warning text changes, and
    ''' SelectedKey keeps its prior value.
    ''' </summary>
    Private Sub OpenSelectedMapping()
        On Error GoTo ErrHandler
        mSharePoint.UserName = ""
        mSharePoint.Password = ""
        mSharePoint.AuthenticationMode = mSharePoint.SPAuthenticationMode.Auto
        If Me.optNew.Checked Then
            SelectedKey = "NEW"
            CommonConfiguredLists = Me.getSelectedCommonMapping
            Me.Hide()
        ElseIf Me.optExisting.Checked Then
            If Me.lvLists.SelectedItems IsNot Nothing Then
                If Me.lvLists.SelectedItems.Count > 0 Then
                    ' The Tag holds the configured list's key, the same key the delete path passes
                    ' to RemoveCommonlyConfiguredListFromSharePoint.
                    SelectedKey = CStr(Me.lvLists.SelectedItems.Item(0).Tag)
                    CommonConfiguredLists = Me.getSelectedCommonMapping
                    Me.Hide()
                Else
                    Me.lblWarning.Text = "Please select a configured list from the list box to continue with Mapping Fields!"
                End If
            Else
                Me.lblWarning.Text = "Please select a configured list from the list box to continue with Mapping Fields!"
            End If
        End If
        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.OpenSelectedMapping")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Call OpenSelectedMapping()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SelectedKey = ""
        Me.Hide()
    End Sub

    Private Sub DeleteCommonMapping(ByVal strKey As String)
        On Error GoTo ErrHandler
        objTeamSettings.objConfiguredListsKB.DicList.Remove(strKey)
        objTeamSettings.SaveConfiguredList("strTPS1", objTeamSettings.objConfiguredListsKB.ToStringValues)
        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.DeleteCommonMapping")
    End Sub

    ''' <summary>
    ''' Returns the whole configured-list collection, not one entry; SelectedKey carries the actual
    ''' choice.
    ''' </summary>
    Private Function getSelectedCommonMapping() As cConfiguredLists
        On Error GoTo ErrHandler
        getSelectedCommonMapping = objTeamSettings.objConfiguredListsKB
        Exit Function
ErrHandler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.getSelectedCommonMapping")
    End Function

    ''' <summary>
    ''' The row leaves lvLists only after the user confirms and
    ''' RemoveCommonlyConfiguredListFromSharePoint returns True. A False return leaves the list and
    ''' button unchanged.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo ErrHandler
        If Me.lvLists.SelectedItems IsNot Nothing Then
            If Me.lvLists.SelectedItems.Count > 0 Then
                Dim strKey As String = CStr(Me.lvLists.SelectedItems.Item(0).Tag)
                Dim iResponse As MsgBoxResult = MsgBox("Are you sure you want to permanently remove the Mapping settings '" & Me.lvLists.SelectedItems.Item(0).SubItems(0).Text & "'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                If iResponse = MsgBoxResult.Yes Then
                    If objTeamSettings.RemoveCommonlyConfiguredListFromSharePoint(strKey) Then
                        ' From here on, errors are ignored for the rest of the method, so a failed
                        ' row removal still disables Delete instead of reaching the global
                        ' handler.
                        On Error Resume Next
                        Me.lvLists.SelectedItems.Item(0).Remove()
                        Err.Clear()
                        Me.cmdDelete.Enabled = False
                    End If
                End If
            End If
        End If
        Exit Sub
ErrHandler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.cmdDelete_Click")
    End Sub

    Private Sub lvLists_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvLists.DoubleClick
        Call OpenSelectedMapping()
    End Sub

    ''' <summary>
    ''' This also fires on deselection, so Delete can be enabled with no row selected;
    ''' cmdDelete_Click then does nothing.
    ''' </summary>
    Private Sub lvLists_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvLists.ItemSelectionChanged
        Me.cmdDelete.Enabled = True
    End Sub
End Class
