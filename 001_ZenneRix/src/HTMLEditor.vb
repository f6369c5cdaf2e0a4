' Turns an embedded web browser into a rich-text HTML editor by switching its document to design
' mode and sending editing commands to it. The constructor loads starting markup,
' DocumentCompleted turns design mode on, and Load fills the font and size pickers and then
' captures the document in dodCurrDoc. Toolbar buttons, colour pickers and font lists each forward
' one named command through that shared document reference. The HTML property and the Open button
' replace the page by opening a new document and writing markup into it, while the property's
' getter reads the markup back.
Imports System.Windows.Forms

Public Class HTMLEditor
    ''' <summary>
    ''' Shared target of every command handler; it is set in the constructor when no error occurs
    ''' and set again at the end of Load, so change events raised before then may find it Nothing.
    ''' </summary>
    Private WithEvents dodCurrDoc As HtmlDocument

    Public Sub New()
        InitializeComponent()

        Try
            ' Design mode only works once the document exists, so the markup is loaded before it
            ' is switched on, and the document is captured last. Any failure here is swallowed and
            ' leaves dodCurrDoc unset until Load assigns it; DocumentCompleted switches design mode
            ' on once the markup has loaded.
            ieeEditor.DocumentText = "<html><head><style>p { font-family: Arial;font-size: 9pt;}</style></head><body><p></p></body></html>"
            ieeEditor.ActiveXInstance.document.designmode = "On"
            dodCurrDoc = ieeEditor.Document
        Catch
        End Try

    End Sub

    Private Sub ieeEditor_DocumentCompleted(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs) Handles ieeEditor.DocumentCompleted
        ' Swallowed as in the constructor; set only once, since switching it on can load the document again.
        On Error Resume Next
        If ieeEditor.ActiveXInstance.document.designmode <> "On" Then ieeEditor.ActiveXInstance.document.designmode = "On"
    End Sub

    ''' <summary>
    ''' Any error jumps to the handler below and is cleared, so setup can stop partway with no sign
    ''' of failure.
    ''' </summary>
    Private Sub subSetup()

        On Error GoTo Err

        With cmbFonts
            .Items.Add("Arial")
            .Items.Add("Arial Black")
            .Items.Add("Arial Narrow")
            .Items.Add("Comic Sans MS")
            .Items.Add("Courier")
            .Items.Add("Courier New")
            .Items.Add("Georgia")
            .Items.Add("Impact")
            .Items.Add("Microsoft Sans Serif")
            .Items.Add("MS Sans Serif")
            .Items.Add("Tahoma")
            .Items.Add("Times New Roman")
            .Items.Add("Trebuchet MS")
            .Items.Add("Verdana")
            ' Selecting an item raises SelectedIndexChanged, which applies the first font to the
            ' document if one has already been captured.
            .SelectedIndex = 0
        End With

        ' The position of each entry matters: the size handler sends index plus one, so "3 (12
        ' pt)" at index 2 becomes HTML font size 3.
        With cmbFontSize
            .Items.Add("1 ( 8 pt)")
            .Items.Add("2 (10 pt)")
            .Items.Add("3 (12 pt)")
            .Items.Add("4 (14 pt)")
            .Items.Add("5 (18 pt)")
            .Items.Add("6 (24 pt)")
            .Items.Add("7 (36 pt)")
            .SelectedIndex = 0
        End With

        cbForeColor.SelectedColor = Color.Black
        cbHighlight.SelectedColor = Color.Transparent

        Exit Sub
Err:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Last value given to the HTML setter; the getter returns it only while the browser has no
    ''' document yet.
    ''' </summary>
    Private szKeptHTML As String = ""
    Public Property HTML() As String
        Get
            ' Once a document exists the live DocumentText is returned instead, so the kept value
            ' plays no further part.
            If ieeEditor.Document Is Nothing Then Return szKeptHTML
            Return ieeEditor.DocumentText
        End Get
        Set(ByVal p_szHTML As String)
            szKeptHTML = p_szHTML
            ' Without a document the markup is only stored, not displayed.
            If ieeEditor.Document Is Nothing Then Exit Property
            ' OpenNew(False) starts a fresh document in the same window without adding a history
            ' entry, and Write then fills it with the given markup.
            Me.ieeEditor.Document.OpenNew(False)
            Me.ieeEditor.Document.Write(p_szHTML)

        End Set
    End Property


#Region " Script Events "

    ''' <summary>
    ''' Each handler below runs one named editing command on the current selection; the False
    ''' argument asks for no browser dialog.
    ''' </summary>
    Private Sub btnInsertUnOrderedList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertUnOrderedList.Click
        dodCurrDoc.ExecCommand("InsertUnOrderedList", False, Nothing)
    End Sub

    Private Sub btnInsertOrderedList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertOrderedList.Click
        dodCurrDoc.ExecCommand("InsertOrderedList", False, Nothing)
    End Sub

    Private Sub btnAlignLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignLeft.Click
        dodCurrDoc.ExecCommand("JustifyLeft", False, Nothing)
    End Sub

    Private Sub btnAlignRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignRight.Click
        dodCurrDoc.ExecCommand("JustifyRight", False, Nothing)
    End Sub

    Private Sub btnAlignCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignCenter.Click
        dodCurrDoc.ExecCommand("JustifyCenter", False, Nothing)
    End Sub

    Private Sub btnIndent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndent.Click
        dodCurrDoc.ExecCommand("Indent", False, Nothing)
    End Sub

    Private Sub btnOutdent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutdent.Click
        dodCurrDoc.ExecCommand("Outdent", False, Nothing)
    End Sub

    Private Sub btnInsertLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertLine.Click
        dodCurrDoc.ExecCommand("InsertHorizontalRule", False, Nothing)
    End Sub

    ''' <summary>
    ''' Setup runs before the document is captured, so change events raised while the lists are
    ''' filled use whatever the constructor stored.
    ''' </summary>
    Private Sub HTMLEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        subSetup()
        dodCurrDoc = ieeEditor.Document
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        ' open dialog box 
        OpenFileDialog1.Filter = "HTML documents (*.htm, *.html)|*.htm;*.html"

        ' The document is replaced only after OK is pressed and the chosen path is non-empty and
        ' exists; a cancelled dialog leaves it untouched.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim szFile As String
            Dim szData As String

            szFile = OpenFileDialog1.FileName
            If szFile = "" Then Exit Sub

            If My.Computer.FileSystem.FileExists(szFile) Then
                szData = My.Computer.FileSystem.ReadAllText(szFile)
                ' The file is written through the same OpenNew and Write steps as the HTML setter,
                ' but szKeptHTML is left unchanged.
                Me.ieeEditor.Document.OpenNew(False)
                Me.ieeEditor.Document.Write(szData)
            End If ' File exists

        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' True here, as with the image and print commands, lets the browser show its own dialog
        ' for the command.
        dodCurrDoc.ExecCommand("SaveAS", True, Nothing)
    End Sub

    Private Sub btnCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCut.Click
        dodCurrDoc.ExecCommand("cut", False, Nothing)
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        dodCurrDoc.ExecCommand("copy", False, Nothing)
    End Sub

    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        dodCurrDoc.ExecCommand("paste", False, Nothing)
    End Sub

    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        dodCurrDoc.ExecCommand("undo", False, Nothing)
    End Sub

    Private Sub btnRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedo.Click
        dodCurrDoc.ExecCommand("redo", False, Nothing)
    End Sub

    Private Sub btnInsertLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertLink.Click
        dodCurrDoc.ExecCommand("CreateLink", False, Nothing)
    End Sub

    Private Sub btnInsertImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertImage.Click
        dodCurrDoc.ExecCommand("insertimage", True, Nothing)
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        dodCurrDoc.ExecCommand("Print", True, Nothing)
    End Sub

    Private Sub btnBold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBold.Click
        dodCurrDoc.ExecCommand("bold", False, Nothing)
    End Sub

    Private Sub btnItalics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItalics.Click
        dodCurrDoc.ExecCommand("italic", False, Nothing)
    End Sub

    Private Sub btnUnderline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnderline.Click
        dodCurrDoc.ExecCommand("underline", False, Nothing)
    End Sub

    Private Sub cbForeColor_SelectedColorChanged(ByVal SelectedColor As System.Drawing.Color) Handles cbForeColor.SelectedColorChanged
        ' ColorTranslator.ToHtml gives a colour name for named colours such as Black and a hex
        ' string such as "#123456" for others, and the command takes either form.
        If Not dodCurrDoc Is Nothing Then dodCurrDoc.ExecCommand("ForeColor", False, ColorTranslator.ToHtml(SelectedColor))
    End Sub

    Private Sub cbHighlight_SelectedColorChanged(ByVal SelectedColor As System.Drawing.Color) Handles cbHighlight.SelectedColorChanged
        If Not dodCurrDoc Is Nothing Then dodCurrDoc.ExecCommand("BackColor", False, ColorTranslator.ToHtml(SelectedColor))
    End Sub

    Private Sub cmbFontSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFontSize.SelectedIndexChanged
        ' Indexes 0 to 6 map to HTML font sizes 1 to 7 in the order the list was filled.
        If Not dodCurrDoc Is Nothing Then dodCurrDoc.ExecCommand("FontSize", False, cmbFontSize.SelectedIndex + 1)
    End Sub

    Private Sub cmbFonts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFonts.SelectedIndexChanged
        ' The displayed text is sent as the font name, so the list entries must be spelled as the
        ' fonts themselves, such as "Times New Roman".
        If Not dodCurrDoc Is Nothing Then dodCurrDoc.ExecCommand("FontName", False, cmbFonts.Text)
    End Sub

#End Region

    Private Sub HTMLEditor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' this is only meant to ensure that it rezies the toolstrip correctly
        ' it's easier to implement than on each system event to see how it needs adjusting
        ' there will be a difference when visual styles are turned on, due to sizing etc
        On Error Resume Next

        ' Only the widths follow the panel; any error while resizing is ignored by the handler
        ' above.
        tb2.Width = TableLayoutPanel1.Width
        ts1.Width = TableLayoutPanel1.Width

        Err.Clear()
    End Sub
End Class
