Option Strict Off
Option Explicit On

Imports ZenneRix
Imports TeamKBHelper.mVariables
Imports TeamKBHelper.mNotifications

''' <summary>
''' This is a settings window for editing the HTML notification templates. The edits are kept in
''' tmpMessageTemplates and only reach the client settings through SaveGlobalSettings.
''' </summary>
Public Class frmTemplates

#Region "Member variables"
    ' ***************************************************************************************************
    ' The message template for this instance
    ' ***************************************************************************************************
    Dim tmpMessageTemplates As TeamKBHelper.cMessageTemplates

    ' ***************************************************************************************************
    ' Template Tags
    ' ***************************************************************************************************
    Private Const TAGS_TICKETS As String = "TKB_ID;TKB_SENDER_NAME;TKB_SENDER_EMAIL;TKB_SUBJECT" + _
                                            ";TKB_EMAIL_SUBJECT;TKB_BODY;TKB_PROBLEM_CATEGORY;TKB_PROBLEM_TYPE;TKB_NOW;TKB_URL"

    ''' <summary>
    ''' There is one description per line, in the same order as TAGS_TICKETS. PopulateList pairs
    ''' them by position, so adding a tag needs a matching line at the same place.
    ''' </summary>
    Private Const TAGS_TICKETS_DESC As String = "Unique ID of the selected KB article" + vbNewLine + _
                                                "Name of the Sender requesting Suport" + vbNewLine + _
                                                "Email of the Sender requesting support" + vbNewLine + _
                                                "Subject of the selected KB article" + vbNewLine + _
                                                "Subject of the original email" + vbNewLine + _
                                                "Body content of the original email" + vbNewLine + _
                                                "Problem Category of the selected KB article" + vbNewLine + _
                                                "Problem Type of the selected KB article" + vbNewLine + _
                                                "Current Date and time" + vbNewLine + _
                                                "URL of the KB article"
#End Region

#Region "Methods - Subs"
    ' ***************************************************************************************************
    ' Description: Configures the caption settings and put te list columns together.
    '
    ' Parameters: (None)
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Sub subSetCaptions()
        ' Spread configuration errors are ignored so that the form can still open and load the
        ' templates.
        On Error Resume Next

        'Configure Spread Sheet control
        With fpsTags
            .MaxCols = 1
            .OperationMode = FPUSpreadADO.OperationModeConstants.OperationModeRowMode
            .RowHeadersShow = False
            .SetText(1, 0, "Variable")
            .ColWidth(1) = (.Width()) - 65
        End With
        fpsTags.TextTip = 2
        fpsTags.CellNoteIndicator = 0


        'Populate the tags list with the tickets keyword by default
        Me.EnabledFullConstant(1)
        Err.Clear()
    End Sub


    ' ***************************************************************************************************
    ' Description: Enables and populates the list box with tags
    '
    ' Parameters: strKeywords - tags separated by semicolons
    '             strKeywordsDescription - descriptions of the tags separated by new lines
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Sub PopulateList(ByVal strKeywords As String, ByVal strKeywordsDescription As String)
        On Error GoTo GlobalErrorHandler
        Dim intKeyword As Integer
        Dim arrDescriptions As Object
        Dim arrKeywords As Object
        Dim intTotalKeywords As Integer
        Dim intDescriptionKeywords As Integer

        'Splits the items based on the semicolon
        arrKeywords = Split(strKeywords, ";")
        ' Split returns a zero-based array, so the row count is UBound + 1.
        intTotalKeywords = UBound(arrKeywords)

        'Populate the control list with the keywords
        With fpsTags
            .MaxRows = intTotalKeywords + 1
            .ClearRange(0, 1, 1, 50, True)

            ' A UBound above zero means at least two tags. TAGS_TICKETS has ten, so UBound is 9
            ' and MaxRows is 10. A single tag with no semicolon gives UBound 0 and takes the Else
            ' branch.
            If intTotalKeywords > 0 Then
                arrDescriptions = Split(strKeywordsDescription, vbNewLine)
                intDescriptionKeywords = UBound(arrDescriptions)
                .Col = 1
                For intKeyword = LBound(arrKeywords) To UBound(arrKeywords)
                    .SetText(1, intKeyword + 1, CStr(arrKeywords(intKeyword)))
                    .Row = (intKeyword + 1)
                    ' The description at the same index becomes the cell note. If there are fewer
                    ' description lines than tags, this raises an out-of-range error and the
                    ' handler runs.
                    .CellNote = CStr(arrDescriptions(intKeyword))
                Next
            Else
                .Col = 1
                .SetText(1, 1, strKeywords)
                .Row = 1
                .CellNote = strKeywordsDescription
            End If

        End With

        Exit Sub
GlobalErrorHandler:
        If Err.Number Then
            ' The raw tag and description strings are shown so that a mismatch between them can be
            ' seen.
            MsgBox(strKeywords & vbNewLine & strKeywordsDescription)
        End If

    End Sub

    ' ***************************************************************************************************
    ' Description: Populate and displays the corresponding templated based on the selected name
    '
    ' Parameters: (None)
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Private Sub cmbTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
        On Error GoTo GlobalErrorHandler

        'Saves the current template
        subSaveTemplate(CStr(Me.HTMLEditor.Tag))

        ' The combo items are added in the same order as PRO_MESSAGETEMPLATE_DISPLAY, so
        ' SelectedIndex is used directly as the array index. Reordering either one would load the
        ' wrong template.
        Dim strHtml As String = CStr(tmpMessageTemplates.GetValue(PRO_MESSAGETEMPLATE_DISPLAY(cmbTemplate.SelectedIndex)))

        'Populate the control
        Me.HTMLEditor.HTML = strHtml

        'Marks the control as visible
        Me.HTMLEditor.Visible = True

        'Stores the index of the selected template
        Me.HTMLEditor.Tag = cmbTemplate.SelectedIndex

        Exit Sub
GlobalErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fTemplates.lstTemplates.Click")
    End Sub

    ' ***************************************************************************************************
    ' Description: Disables the keyboard from being able to press a key to this control
    '
    ' Parameters: (None)
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Private Sub fpsTags_KeyPressEvent(ByVal sender As System.Object, ByVal e As AxFPUSpreadADO._DSpreadEvents_KeyPressEvent)
        ' Setting keyAscii to 0 discards typed characters, so the tag list cannot be edited from
        ' the keyboard.
        e.keyAscii = 0
    End Sub

    ' ***************************************************************************************************
    ' Description: Display if the cell contains a note displaying the description of the variable
    '
    ' Parameters: (None)
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Private Sub fpsTags_TextTipFetch(ByVal sender As System.Object, ByVal e As AxFPUSpreadADO._DSpreadEvents_TextTipFetchEvent)
        On Error Resume Next

        With fpsTags
            .Col = e.col
            .Row = e.row

            ' Only cell notes produce a tip. Cells with an empty note show nothing.
            If .IsFetchCellNote Then
                If .CellNote <> "" Then
                    e.tipText = .CellNote
                    e.multiLine = TextTipFetchMultilineConstants.TextTipMultiLine
                    e.tipWidth = 2500
                    e.showTip = True
                End If
            End If
        End With

        Err.Clear()
    End Sub

    ' ***************************************************************************************************
    ' Description: Loads the default values of the template(s)
    '
    ' Parameters: (None)
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Sub subGetSettings()
        On Error GoTo GlobalErrorHandler

        Dim intPos As Integer
        Dim strTemplateName As String
        Dim strHtml As String

        tmpMessageTemplates = New TeamKBHelper.cMessageTemplates()
        ' The stored templates are loaded first, and then subLoadDefaultTemplates is applied to
        ' the same object.
        tmpMessageTemplates.FromString(objClientSettings.strNotificationTemplate)

        TeamKBHelper.mNotifications.subLoadDefaultTemplates(tmpMessageTemplates)

        'Populate the list of templates
        For intPos = LBound(PRO_MESSAGETEMPLATE_DISPLAY) To UBound(PRO_MESSAGETEMPLATE_DISPLAY)
            ' VB.NET arrays start at 0, so each combo index equals the array position used
            ' elsewhere.
            strTemplateName = PRO_MESSAGETEMPLATE_DISPLAY(intPos)
            cmbTemplate.Items.Add(strTemplateName)
        Next

        'No template has been selected so far
        Me.HTMLEditor.Tag = "0"

        'Select the first template and display its content
        cmbTemplate.SelectedIndex = 0

        strHtml = CStr(objClientSettings.MessageTemplates.GetValue(PRO_MESSAGETEMPLATE_DISPLAY(0)))

        'Populate the control
        HTMLEditor.HTML = strHtml

        Exit Sub
GlobalErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fTemplates.LoadSettings")
    End Sub

    ' ***************************************************************************************************
    ' Description: Save the current template onto the memory
    '
    ' Parameters: (None)
    '
    ' Returns: (Boolean) True if the global settings have been saved
    ' ***************************************************************************************************
    Function SaveGlobalSettings() As Boolean
        ' The template on screen is written into tmpMessageTemplates first, because edits are only
        ' captured when the selection changes or at this point.
        On Error GoTo GlobalErrorHandler


        'Save the current template only if an item has been selected on the template list
        subSaveTemplate(CStr(Me.HTMLEditor.Tag))

        SaveGlobalSettings = True

        'Populates the template object with the final value
        objClientSettings.MessageTemplates = tmpMessageTemplates
        ' This runs after the edited templates are assigned, so the registry receives the values
        ' the user just edited.
        objClientSettings.SaveTemplatesToRegistry()

        Exit Function
GlobalErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SaveGlobalSettings")
    End Function

    ' ***************************************************************************************************
    ' Description: Save the current template onto the memory
    '
    ' Parameters: strTemplate
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Public Sub subSaveTemplate(ByVal strTemplate As String)
        On Error GoTo GlobalErrorHandler

        Dim intPos As Integer
        Dim strHtml As String

        'Saves the current template into the template object
        If strTemplate = "" Then
            Exit Sub
        End If

        ' The Tag holds the previously shown template's index as an Integer, which arrives here as
        ' text, for example "3". An empty or non-numeric Tag means no template was on screen, so
        ' nothing is written.
        If IsNumeric(strTemplate) = True Then
            intPos = CInt(strTemplate)
        Else
            Exit Sub
        End If

        strHtml = HTMLEditor.HTML()

        ' The editor's HTML is stored under the name at intPos. An index outside
        ' PRO_MESSAGETEMPLATE_DISPLAY raises an error, which goes to the handler and leaves the
        ' templates unchanged.
        tmpMessageTemplates.SetValue(PRO_MESSAGETEMPLATE_DISPLAY(intPos), strHtml)

        Exit Sub
GlobalErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fTemplates.SaveTemplate")
    End Sub

    ' ***************************************************************************************************
    ' Description: Populates the tags list depending on the selected template
    '
    ' Parameters: Number of the template selected
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Private Sub EnabledFullConstant(ByVal intTemplate As Integer)
        'Populate the tags list with the tickets keywords
        PopulateList(TAGS_TICKETS, TAGS_TICKETS_DESC)

        Err.Clear()
    End Sub

#End Region

#Region "Events"
    ' ***************************************************************************************************
    ' Description: when the form is initialized set the listview's column headers
    '
    ' Parameters: (None)
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Private Sub frmTemplates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' The tag list is configured and filled before the templates are loaded.
        subSetCaptions()
        subGetSettings()

        Me.Text = "Settings : Email Templates"

        Err.Clear()
    End Sub

    ' ***************************************************************************************************
    ' Description: Save the settings and template on demand
    '
    ' Parameters: (None)
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        SaveGlobalSettings()
        ' The form closes after the save attempt. Any save error is reported by the global handler
        ' inside SaveGlobalSettings.
        Me.Close()
        Me.Dispose()
    End Sub

    ' ***************************************************************************************************
    ' Description: Close the form
    '
    ' Parameters: (None)
    '
    ' Returns: N/A
    ' ***************************************************************************************************
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
        Me.Dispose()
    End Sub
#End Region
End Class
