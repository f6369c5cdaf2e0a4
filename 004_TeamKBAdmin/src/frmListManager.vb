Option Compare Binary
Option Explicit On
Option Infer Off

Imports TeamKBHelper
Imports TeamKBHelper.mVariables

''' <summary>
''' Command 4: lists, adds and removes the problem categories and the problem types of each
''' category, and saves them into the team settings item. Exit leaves the stored values as they were.
''' </summary>
Public Class frmListManager
    ''' <summary>
    ''' Working copies that the buttons edit; objTeamSettings sees them only when cmdSave_Click
    ''' assigns them.
    ''' </summary>
    Dim objCategories As New cSingleList
    Dim objTypes As New cProblemTypes

    Private Sub frmListManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each category is keyed by its own text, so the list's selected text can be used directly
        ' as the key to remove; a repeated value would make Add throw.
        For Each strCategory As String In objTeamSettings.dicProblemCategories.dicList.Values
            objCategories.dicList.Add(strCategory, strCategory)
        Next
        For Each strKey As String In objTeamSettings.dicProblemTypes.dicList.Keys
            objTypes.dicList.Add(strKey, objTeamSettings.dicProblemTypes.dicList(strKey))
        Next
        ShowCategories()
    End Sub

    Private Sub ShowCategories()
        subAddToComboOrList(lstCategories, objCategories.dicList, True)
        ' Selecting the first category refreshes the types through the SelectedIndexChanged
        ' handler; with no categories there is nothing to select, so ShowTypes is called directly.
        If lstCategories.Items.Count > 0 Then lstCategories.SelectedIndex = 0 Else ShowTypes()
    End Sub

    ''' <summary>
    ''' Types belong to a category as in cGlobalSettings.GetProblemTypesStringForACategory: case is ignored.
    ''' </summary>
    Private Function IsOfCategory(ByVal objType As cProblemType, ByVal strCategory As String) As Boolean
        Return LCase(objType.ProblemCategory) = LCase(strCategory)
    End Function

    Private Sub ShowTypes() Handles lstCategories.SelectedIndexChanged
        lstTypes.Items.Clear()
        For Each objType As cProblemType In objTypes.dicList.Values
            If IsOfCategory(objType, CStr(lstCategories.SelectedItem)) Then lstTypes.Items.Add(objType.ProblemType)
        Next
    End Sub

    Private Sub cmdAddCategory_Click() Handles cmdAddCategory.Click
        Dim strCategory As String = Trim(txtCategory.Text)
        ' The duplicate test ignores case, as IsOfCategory does, so "network" is refused beside
        ' "Network"; otherwise the types of one would also show under the other.
        If strCategory = "" OrElse New List(Of String)(objCategories.dicList.Keys).Exists(Function(k) LCase(k) = LCase(strCategory)) Then Exit Sub
        objCategories.dicList.Add(strCategory, strCategory)
        txtCategory.Text = ""
        ShowCategories()
        ' Selecting the new category shows its still-empty type list, so types can be added to it
        ' straight away.
        lstCategories.SelectedItem = strCategory
    End Sub

    ''' <summary>
    ''' Removes the selected category with its types.
    ''' </summary>
    Private Sub cmdRemoveCategory_Click() Handles cmdRemoveCategory.Click
        Dim strCategory As String = CStr(lstCategories.SelectedItem)
        If strCategory = "" Then Exit Sub
        objCategories.dicList.Remove(strCategory)
        ' The keys are copied into a list first because removing entries while enumerating the
        ' dictionary's own Keys would throw.
        For Each strKey As String In New List(Of String)(objTypes.dicList.Keys)
            If IsOfCategory(objTypes.dicList(strKey), strCategory) Then objTypes.dicList.Remove(strKey)
        Next
        ShowCategories()
    End Sub

    Private Sub cmdAddType_Click() Handles cmdAddType.Click
        Dim strCategory As String = CStr(lstCategories.SelectedItem), strType As String = Trim(txtType.Text)
        If strCategory = "" Then
            lblWarning.Text = "Please select the problem category of the new problem type!"
            Exit Sub
        End If
        ' The key is the type text followed by the category, so "Printer" in "Hardware" gives
        ' "PrinterHardware". One type name can exist under several categories, but only once in
        ' each.
        If strType = "" OrElse objTypes.dicList.ContainsKey(strType & strCategory) Then Exit Sub
        objTypes.dicList.Add(strType & strCategory, New cProblemType With {.ProblemType = strType, .ProblemCategory = strCategory})
        txtType.Text = ""
        ShowTypes()
    End Sub

    Private Sub cmdRemoveType_Click() Handles cmdRemoveType.Click
        Dim strType As String = CStr(lstTypes.SelectedItem)
        If strType = "" Then Exit Sub
        For Each strKey As String In New List(Of String)(objTypes.dicList.Keys)
            ' Only the entry under the selected category is removed; the same type name under
            ' other categories stays.
            If objTypes.dicList(strKey).ProblemType = strType AndAlso IsOfCategory(objTypes.dicList(strKey), CStr(lstCategories.SelectedItem)) Then objTypes.dicList.Remove(strKey)
        Next
        ShowTypes()
    End Sub

    Private Sub cmdSave_Click() Handles cmdSave.Click
        On Error GoTo HandleError
        ' The working copies replace the settings' lists before the save call, so if saving fails
        ' objTeamSettings already holds the edits even though the form stays open.
        objTeamSettings.dicProblemCategories = objCategories
        objTeamSettings.dicProblemTypes = objTypes
        objTeamSettings.SaveOtherSettingsToSharePointItem()
        Me.Close()
        Exit Sub
HandleError:
        ' Close is skipped after a failure, so the user can press Save again.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmListManager.cmdSave_Click")
    End Sub

    Private Sub cmdExit_Click() Handles cmdExit.Click
        Me.Close()
    End Sub
End Class
