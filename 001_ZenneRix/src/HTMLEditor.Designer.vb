<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HTMLEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HTMLEditor))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cbForeColor = New ZenneRix.ColorCombobox()
        Me.cbHighlight = New ZenneRix.ColorCombobox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tb2 = New System.Windows.Forms.ToolStrip()
        Me.btnBold = New System.Windows.Forms.ToolStripButton()
        Me.btnItalics = New System.Windows.Forms.ToolStripButton()
        Me.btnUnderline = New System.Windows.Forms.ToolStripButton()
        Me.sep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmbFontsLabel = New System.Windows.Forms.ToolStripLabel()
        Me.cmbFonts = New System.Windows.Forms.ToolStripComboBox()
        Me.cmbFontSizeLabel = New System.Windows.Forms.ToolStripLabel()
        Me.cmbFontSize = New System.Windows.Forms.ToolStripComboBox()
        Me.ts1 = New System.Windows.Forms.ToolStrip()
        Me.btnOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCut = New System.Windows.Forms.ToolStripButton()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnPaste = New System.Windows.Forms.ToolStripButton()
        Me.sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUndo = New System.Windows.Forms.ToolStripButton()
        Me.btnRedo = New System.Windows.Forms.ToolStripButton()
        Me.sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAlignLeft = New System.Windows.Forms.ToolStripButton()
        Me.btnAlignCenter = New System.Windows.Forms.ToolStripButton()
        Me.btnAlignRight = New System.Windows.Forms.ToolStripButton()
        Me.btnInsertOrderedList = New System.Windows.Forms.ToolStripButton()
        Me.btnInsertUnOrderedList = New System.Windows.Forms.ToolStripButton()
        Me.btnOutdent = New System.Windows.Forms.ToolStripButton()
        Me.btnIndent = New System.Windows.Forms.ToolStripButton()
        Me.sep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnInsertLine = New System.Windows.Forms.ToolStripButton()
        Me.btnInsertImage = New System.Windows.Forms.ToolStripButton()
        Me.btnInsertLink = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.ieeEditor = New System.Windows.Forms.WebBrowser()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tb2.SuspendLayout()
        Me.ts1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ts1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ieeEditor, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(683, 374)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cbForeColor)
        Me.Panel1.Controls.Add(Me.cbHighlight)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.tb2)
        Me.Panel1.Location = New System.Drawing.Point(0, 28)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(680, 24)
        Me.Panel1.TabIndex = 8
        '
        'cbForeColor
        '
        Me.cbForeColor.ColorType = ZenneRix.ColorCombobox.ColorEnum.KnownColor
        Me.cbForeColor.FocusStyle = ZenneRix.ColorCombobox.FocusStyleEnum.IDE
        Me.cbForeColor.Location = New System.Drawing.Point(376, 1)
        Me.cbForeColor.Name = "cbForeColor"
        Me.cbForeColor.SelectedColor = System.Drawing.Color.Empty
        Me.cbForeColor.Size = New System.Drawing.Size(100, 20)
        Me.cbForeColor.TabIndex = 15
        '
        'cbHighlight
        '
        Me.cbHighlight.ColorType = ZenneRix.ColorCombobox.ColorEnum.KnownColor
        Me.cbHighlight.FocusStyle = ZenneRix.ColorCombobox.FocusStyleEnum.IDE
        Me.cbHighlight.Location = New System.Drawing.Point(507, 1)
        Me.cbHighlight.Name = "cbHighlight"
        Me.cbHighlight.SelectedColor = System.Drawing.Color.Empty
        Me.cbHighlight.Size = New System.Drawing.Size(106, 20)
        Me.cbHighlight.TabIndex = 14
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(482, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(19, 16)
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(351, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(19, 16)
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'tb2
        '
        Me.tb2.Dock = System.Windows.Forms.DockStyle.None
        Me.tb2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnBold, Me.btnItalics, Me.btnUnderline, Me.sep5, Me.cmbFontsLabel, Me.cmbFonts, Me.cmbFontSizeLabel, Me.cmbFontSize})
        Me.tb2.Location = New System.Drawing.Point(3, 0)
        Me.tb2.Name = "tb2"
        Me.tb2.Size = New System.Drawing.Size(345, 25)
        Me.tb2.TabIndex = 9
        '
        'btnBold
        '
        Me.btnBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBold.Image = CType(resources.GetObject("btnBold.Image"), System.Drawing.Image)
        Me.btnBold.ImageTransparentColor = System.Drawing.Color.White
        Me.btnBold.Name = "btnBold"
        Me.btnBold.Size = New System.Drawing.Size(23, 24)
        Me.btnBold.Text = "ToolStripButton1"
        Me.btnBold.ToolTipText = "Bold"
        '
        'btnItalics
        '
        Me.btnItalics.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnItalics.Image = CType(resources.GetObject("btnItalics.Image"), System.Drawing.Image)
        Me.btnItalics.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnItalics.Name = "btnItalics"
        Me.btnItalics.Size = New System.Drawing.Size(23, 24)
        Me.btnItalics.Text = "ToolStripButton1"
        Me.btnItalics.ToolTipText = "Italics"
        '
        'btnUnderline
        '
        Me.btnUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnderline.Image = CType(resources.GetObject("btnUnderline.Image"), System.Drawing.Image)
        Me.btnUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnderline.Name = "btnUnderline"
        Me.btnUnderline.Size = New System.Drawing.Size(23, 24)
        Me.btnUnderline.Text = "ToolStripButton1"
        Me.btnUnderline.ToolTipText = "Underline"
        '
        'sep5
        '
        Me.sep5.Name = "sep5"
        Me.sep5.Size = New System.Drawing.Size(6, 27)
        '
        'cmbFontsLabel
        '
        Me.cmbFontsLabel.Name = "cmbFontsLabel"
        Me.cmbFontsLabel.Size = New System.Drawing.Size(31, 24)
        Me.cmbFontsLabel.Text = "Font"
        Me.cmbFontsLabel.ToolTipText = "Select a font"
        '
        'cmbFonts
        '
        Me.cmbFonts.Name = "cmbFonts"
        Me.cmbFonts.Size = New System.Drawing.Size(130, 27)
        Me.cmbFonts.ToolTipText = "Select a font family"
        '
        'cmbFontSizeLabel
        '
        Me.cmbFontSizeLabel.Name = "cmbFontSizeLabel"
        Me.cmbFontSizeLabel.Size = New System.Drawing.Size(27, 22)
        Me.cmbFontSizeLabel.Text = "Size"
        Me.cmbFontSizeLabel.ToolTipText = "Font Size"
        '
        'cmbFontSize
        '
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(75, 25)
        Me.cmbFontSize.ToolTipText = "Font Size"
        '
        'ts1
        '
        Me.ts1.AutoSize = False
        Me.ts1.Dock = System.Windows.Forms.DockStyle.None
        Me.ts1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ts1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOpen, Me.btnSave, Me.sep1, Me.btnCut, Me.btnCopy, Me.btnPaste, Me.sep2, Me.btnUndo, Me.btnRedo, Me.sep3, Me.btnAlignLeft, Me.btnAlignCenter, Me.btnAlignRight, Me.btnInsertOrderedList, Me.btnInsertUnOrderedList, Me.btnOutdent, Me.btnIndent, Me.sep4, Me.btnInsertLine, Me.btnInsertImage, Me.btnInsertLink, Me.btnPrint})
        Me.ts1.Location = New System.Drawing.Point(0, 0)
        Me.ts1.Name = "ts1"
        Me.ts1.Size = New System.Drawing.Size(683, 25)
        Me.ts1.TabIndex = 4
        '
        'btnOpen
        '
        Me.btnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageTransparentColor = System.Drawing.Color.White
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(23, 22)
        Me.btnOpen.Text = "ToolStripButton1"
        Me.btnOpen.ToolTipText = "Open a HTML document from file"
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.White
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(23, 22)
        Me.btnSave.Text = "ToolStripButton1"
        Me.btnSave.ToolTipText = "Save a HTML document to file"
        '
        'sep1
        '
        Me.sep1.Name = "sep1"
        Me.sep1.Size = New System.Drawing.Size(6, 25)
        '
        'btnCut
        '
        Me.btnCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCut.Image = CType(resources.GetObject("btnCut.Image"), System.Drawing.Image)
        Me.btnCut.ImageTransparentColor = System.Drawing.Color.White
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Size = New System.Drawing.Size(23, 22)
        Me.btnCut.Text = "ToolStripButton1"
        Me.btnCut.ToolTipText = "Cut"
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.White
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(23, 22)
        Me.btnCopy.Text = "ToolStripButton1"
        Me.btnCopy.ToolTipText = "Copy"
        '
        'btnPaste
        '
        Me.btnPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPaste.Image = CType(resources.GetObject("btnPaste.Image"), System.Drawing.Image)
        Me.btnPaste.ImageTransparentColor = System.Drawing.Color.White
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(23, 22)
        Me.btnPaste.Text = "ToolStripButton1"
        Me.btnPaste.ToolTipText = "Paste"
        '
        'sep2
        '
        Me.sep2.Name = "sep2"
        Me.sep2.Size = New System.Drawing.Size(6, 25)
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.White
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(23, 22)
        Me.btnUndo.Text = "ToolStripButton1"
        Me.btnUndo.ToolTipText = "Undo"
        '
        'btnRedo
        '
        Me.btnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedo.Image = CType(resources.GetObject("btnRedo.Image"), System.Drawing.Image)
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.White
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(23, 22)
        Me.btnRedo.Text = "ToolStripButton1"
        Me.btnRedo.ToolTipText = "Redo"
        '
        'sep3
        '
        Me.sep3.Name = "sep3"
        Me.sep3.Size = New System.Drawing.Size(6, 25)
        '
        'btnAlignLeft
        '
        Me.btnAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignLeft.Image = CType(resources.GetObject("btnAlignLeft.Image"), System.Drawing.Image)
        Me.btnAlignLeft.ImageTransparentColor = System.Drawing.Color.White
        Me.btnAlignLeft.Name = "btnAlignLeft"
        Me.btnAlignLeft.Size = New System.Drawing.Size(23, 22)
        Me.btnAlignLeft.ToolTipText = "Align Left"
        '
        'btnAlignCenter
        '
        Me.btnAlignCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignCenter.Image = CType(resources.GetObject("btnAlignCenter.Image"), System.Drawing.Image)
        Me.btnAlignCenter.ImageTransparentColor = System.Drawing.Color.White
        Me.btnAlignCenter.Name = "btnAlignCenter"
        Me.btnAlignCenter.Size = New System.Drawing.Size(23, 22)
        Me.btnAlignCenter.ToolTipText = "Align Center"
        '
        'btnAlignRight
        '
        Me.btnAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignRight.Image = CType(resources.GetObject("btnAlignRight.Image"), System.Drawing.Image)
        Me.btnAlignRight.ImageTransparentColor = System.Drawing.Color.White
        Me.btnAlignRight.Name = "btnAlignRight"
        Me.btnAlignRight.Size = New System.Drawing.Size(23, 22)
        Me.btnAlignRight.ToolTipText = "Align Right"
        '
        'btnInsertOrderedList
        '
        Me.btnInsertOrderedList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnInsertOrderedList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        Me.btnInsertOrderedList.Image = CType(resources.GetObject("btnInsertOrderedList.Image"), System.Drawing.Image)
        Me.btnInsertOrderedList.ImageTransparentColor = System.Drawing.Color.White
        Me.btnInsertOrderedList.Name = "btnInsertOrderedList"
        Me.btnInsertOrderedList.Size = New System.Drawing.Size(23, 22)
        Me.btnInsertOrderedList.Tag = ""
        Me.btnInsertOrderedList.ToolTipText = "Insert Ordered List"
        '
        'btnInsertUnOrderedList
        '
        Me.btnInsertUnOrderedList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnInsertUnOrderedList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnInsertUnOrderedList.Image = CType(resources.GetObject("btnInsertUnOrderedList.Image"), System.Drawing.Image)
        Me.btnInsertUnOrderedList.ImageTransparentColor = System.Drawing.Color.White
        Me.btnInsertUnOrderedList.Name = "btnInsertUnOrderedList"
        Me.btnInsertUnOrderedList.Size = New System.Drawing.Size(23, 22)
        Me.btnInsertUnOrderedList.ToolTipText = "Insert Unordered List"
        '
        'btnOutdent
        '
        Me.btnOutdent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOutdent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline)
        Me.btnOutdent.Image = CType(resources.GetObject("btnOutdent.Image"), System.Drawing.Image)
        Me.btnOutdent.ImageTransparentColor = System.Drawing.Color.White
        Me.btnOutdent.Name = "btnOutdent"
        Me.btnOutdent.Size = New System.Drawing.Size(23, 22)
        Me.btnOutdent.ToolTipText = "Outdent"
        '
        'btnIndent
        '
        Me.btnIndent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnIndent.Image = CType(resources.GetObject("btnIndent.Image"), System.Drawing.Image)
        Me.btnIndent.ImageTransparentColor = System.Drawing.Color.White
        Me.btnIndent.Name = "btnIndent"
        Me.btnIndent.Size = New System.Drawing.Size(23, 22)
        Me.btnIndent.ToolTipText = "Indent"
        '
        'sep4
        '
        Me.sep4.Name = "sep4"
        Me.sep4.Size = New System.Drawing.Size(6, 25)
        '
        'btnInsertLine
        '
        Me.btnInsertLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnInsertLine.Image = CType(resources.GetObject("btnInsertLine.Image"), System.Drawing.Image)
        Me.btnInsertLine.ImageTransparentColor = System.Drawing.Color.White
        Me.btnInsertLine.Name = "btnInsertLine"
        Me.btnInsertLine.Size = New System.Drawing.Size(23, 22)
        Me.btnInsertLine.ToolTipText = "Insert line"
        '
        'btnInsertImage
        '
        Me.btnInsertImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnInsertImage.Image = CType(resources.GetObject("btnInsertImage.Image"), System.Drawing.Image)
        Me.btnInsertImage.ImageTransparentColor = System.Drawing.Color.White
        Me.btnInsertImage.Name = "btnInsertImage"
        Me.btnInsertImage.Size = New System.Drawing.Size(23, 22)
        Me.btnInsertImage.Text = "ToolStripButton1"
        Me.btnInsertImage.ToolTipText = "Insert Image"
        '
        'btnInsertLink
        '
        Me.btnInsertLink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnInsertLink.Image = CType(resources.GetObject("btnInsertLink.Image"), System.Drawing.Image)
        Me.btnInsertLink.ImageTransparentColor = System.Drawing.Color.White
        Me.btnInsertLink.Name = "btnInsertLink"
        Me.btnInsertLink.Size = New System.Drawing.Size(23, 22)
        Me.btnInsertLink.Text = "ToolStripButton1"
        Me.btnInsertLink.ToolTipText = "Insert Link"
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.White
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(23, 22)
        Me.btnPrint.Text = "ToolStripButton1"
        Me.btnPrint.ToolTipText = "Print"
        '
        'ieeEditor
        '
        Me.ieeEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ieeEditor.Location = New System.Drawing.Point(3, 58)
        Me.ieeEditor.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ieeEditor.Name = "ieeEditor"
        Me.ieeEditor.Size = New System.Drawing.Size(677, 313)
        Me.ieeEditor.TabIndex = 5
        '
        'HTMLEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "HTMLEditor"
        Me.Size = New System.Drawing.Size(683, 374)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tb2.ResumeLayout(False)
        Me.tb2.PerformLayout()
        Me.ts1.ResumeLayout(False)
        Me.ts1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tb2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnItalics As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmbFontsLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbFonts As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cmbFontSizeLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbFontSize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ts1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAlignLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlignCenter As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlignRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnInsertOrderedList As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnInsertUnOrderedList As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOutdent As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnIndent As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnInsertLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnInsertImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnInsertLink As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ieeEditor As System.Windows.Forms.WebBrowser
    Friend WithEvents cbForeColor As ZenneRix.ColorCombobox
    Friend WithEvents cbHighlight As ZenneRix.ColorCombobox
End Class
