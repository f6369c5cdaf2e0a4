<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectKB
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectKB))
        Me.tvKB = New System.Windows.Forms.TreeView
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.tlp1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblWarning = New System.Windows.Forms.Label
        Me.cmdInsert = New System.Windows.Forms.Button
        Me.chkSendDirectly = New System.Windows.Forms.CheckBox
        Me.frameAttachmentNaming = New System.Windows.Forms.GroupBox
        Me.optBoth = New System.Windows.Forms.RadioButton
        Me.optSubject = New System.Windows.Forms.RadioButton
        Me.optID = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optURL = New System.Windows.Forms.RadioButton
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.optXPS = New System.Windows.Forms.RadioButton
        Me.optPDF = New System.Windows.Forms.RadioButton
        Me.optHTML = New System.Windows.Forms.RadioButton
        Me.optMHT = New System.Windows.Forms.RadioButton
        Me.optDOC = New System.Windows.Forms.RadioButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.panelCategory = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbType = New System.Windows.Forms.ComboBox
        Me.cmbCategory = New System.Windows.Forms.ComboBox
        Me.panelKeywords = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtKeyword = New System.Windows.Forms.TextBox
        Me.cmbSearchFields = New System.Windows.Forms.ComboBox
        Me.lblSearchBy = New System.Windows.Forms.Label
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.cmbSharePointLists = New System.Windows.Forms.ComboBox
        Me.lblCaseType = New System.Windows.Forms.Label
        Me.tlp1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.frameAttachmentNaming.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.panelCategory.SuspendLayout()
        Me.panelKeywords.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvKB
        '
        Me.tvKB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvKB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvKB.ImageIndex = 0
        Me.tvKB.ImageList = Me.il
        Me.tvKB.Location = New System.Drawing.Point(0, 0)
        Me.tvKB.Margin = New System.Windows.Forms.Padding(40)
        Me.tvKB.Name = "tvKB"
        Me.tvKB.SelectedImageIndex = 0
        Me.tvKB.Size = New System.Drawing.Size(618, 208)
        Me.tvKB.TabIndex = 0
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "category")
        Me.il.Images.SetKeyName(1, "type")
        Me.il.Images.SetKeyName(2, "kb")
        '
        'tlp1
        '
        Me.tlp1.ColumnCount = 1
        Me.tlp1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp1.Controls.Add(Me.TableLayoutPanel2, 0, 2)
        Me.tlp1.Controls.Add(Me.Panel3, 0, 1)
        Me.tlp1.Controls.Add(Me.Panel2, 0, 0)
        Me.tlp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlp1.Location = New System.Drawing.Point(0, 0)
        Me.tlp1.Name = "tlp1"
        Me.tlp1.RowCount = 3
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 88.0!))
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tlp1.Size = New System.Drawing.Size(624, 442)
        Me.tlp1.TabIndex = 1
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 305)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(618, 134)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.lblWarning)
        Me.Panel1.Controls.Add(Me.cmdInsert)
        Me.Panel1.Controls.Add(Me.chkSendDirectly)
        Me.Panel1.Controls.Add(Me.frameAttachmentNaming)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(612, 128)
        Me.Panel1.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(386, 49)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(96, 35)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.AutoSize = True
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(121, 114)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(240, 13)
        Me.lblWarning.TabIndex = 4
        Me.lblWarning.Text = "Note that no compose inspector will be displayed!"
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdInsert
        '
        Me.cmdInsert.Image = My.Resources.Resources.KB
        Me.cmdInsert.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdInsert.Location = New System.Drawing.Point(386, 6)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.Size = New System.Drawing.Size(96, 37)
        Me.cmdInsert.TabIndex = 0
        Me.cmdInsert.Text = "Insert"
        Me.cmdInsert.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdInsert.UseVisualStyleBackColor = True
        '
        'chkSendDirectly
        '
        Me.chkSendDirectly.AutoSize = True
        Me.chkSendDirectly.Location = New System.Drawing.Point(1, 113)
        Me.chkSendDirectly.Name = "chkSendDirectly"
        Me.chkSendDirectly.Size = New System.Drawing.Size(112, 17)
        Me.chkSendDirectly.TabIndex = 3
        Me.chkSendDirectly.Text = "Send reply directly"
        Me.chkSendDirectly.UseVisualStyleBackColor = True
        '
        'frameAttachmentNaming
        '
        Me.frameAttachmentNaming.Controls.Add(Me.optBoth)
        Me.frameAttachmentNaming.Controls.Add(Me.optSubject)
        Me.frameAttachmentNaming.Controls.Add(Me.optID)
        Me.frameAttachmentNaming.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameAttachmentNaming.Location = New System.Drawing.Point(0, 61)
        Me.frameAttachmentNaming.Name = "frameAttachmentNaming"
        Me.frameAttachmentNaming.Size = New System.Drawing.Size(371, 46)
        Me.frameAttachmentNaming.TabIndex = 2
        Me.frameAttachmentNaming.TabStop = False
        Me.frameAttachmentNaming.Text = "Attachment Naming"
        '
        'optBoth
        '
        Me.optBoth.AutoSize = True
        Me.optBoth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBoth.Location = New System.Drawing.Point(266, 19)
        Me.optBoth.Name = "optBoth"
        Me.optBoth.Size = New System.Drawing.Size(47, 17)
        Me.optBoth.TabIndex = 3
        Me.optBoth.TabStop = True
        Me.optBoth.Text = "Both"
        Me.optBoth.UseVisualStyleBackColor = True
        '
        'optSubject
        '
        Me.optSubject.AutoSize = True
        Me.optSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSubject.Location = New System.Drawing.Point(149, 19)
        Me.optSubject.Name = "optSubject"
        Me.optSubject.Size = New System.Drawing.Size(78, 17)
        Me.optSubject.TabIndex = 2
        Me.optSubject.TabStop = True
        Me.optSubject.Text = "KB Subject"
        Me.optSubject.UseVisualStyleBackColor = True
        '
        'optID
        '
        Me.optID.AutoSize = True
        Me.optID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optID.Location = New System.Drawing.Point(33, 19)
        Me.optID.Name = "optID"
        Me.optID.Size = New System.Drawing.Size(68, 17)
        Me.optID.TabIndex = 1
        Me.optID.TabStop = True
        Me.optID.Text = "Article ID"
        Me.optID.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optURL)
        Me.GroupBox1.Controls.Add(Me.PictureBox4)
        Me.GroupBox1.Controls.Add(Me.PictureBox3)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.optXPS)
        Me.GroupBox1.Controls.Add(Me.optPDF)
        Me.GroupBox1.Controls.Add(Me.optHTML)
        Me.GroupBox1.Controls.Add(Me.optMHT)
        Me.GroupBox1.Controls.Add(Me.optDOC)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(371, 60)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Insert selected KB as "
        '
        'optURL
        '
        Me.optURL.AutoSize = True
        Me.optURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optURL.Location = New System.Drawing.Point(266, 38)
        Me.optURL.Name = "optURL"
        Me.optURL.Size = New System.Drawing.Size(100, 17)
        Me.optURL.TabIndex = 9
        Me.optURL.TabStop = True
        Me.optURL.Text = "Hyperlink (URL)"
        Me.optURL.UseVisualStyleBackColor = True
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.xps
        Me.PictureBox4.Location = New System.Drawing.Point(126, 37)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 8
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.mht
        Me.PictureBox3.Location = New System.Drawing.Point(125, 16)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 7
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.worddoc
        Me.PictureBox2.Location = New System.Drawing.Point(10, 15)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.pdf
        Me.PictureBox1.Location = New System.Drawing.Point(10, 35)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'optXPS
        '
        Me.optXPS.AutoSize = True
        Me.optXPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optXPS.Location = New System.Drawing.Point(149, 37)
        Me.optXPS.Name = "optXPS"
        Me.optXPS.Size = New System.Drawing.Size(92, 17)
        Me.optXPS.TabIndex = 4
        Me.optXPS.TabStop = True
        Me.optXPS.Text = "Microsoft XPS"
        Me.optXPS.UseVisualStyleBackColor = True
        '
        'optPDF
        '
        Me.optPDF.AutoSize = True
        Me.optPDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPDF.Location = New System.Drawing.Point(33, 37)
        Me.optPDF.Name = "optPDF"
        Me.optPDF.Size = New System.Drawing.Size(80, 17)
        Me.optPDF.TabIndex = 3
        Me.optPDF.TabStop = True
        Me.optPDF.Text = "Adobe PDF"
        Me.optPDF.UseVisualStyleBackColor = True
        '
        'optHTML
        '
        Me.optHTML.AutoSize = True
        Me.optHTML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optHTML.Location = New System.Drawing.Point(266, 16)
        Me.optHTML.Name = "optHTML"
        Me.optHTML.Size = New System.Drawing.Size(83, 17)
        Me.optHTML.TabIndex = 2
        Me.optHTML.TabStop = True
        Me.optHTML.Text = "Inline HTML"
        Me.optHTML.UseVisualStyleBackColor = True
        '
        'optMHT
        '
        Me.optMHT.AutoSize = True
        Me.optMHT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMHT.Location = New System.Drawing.Point(149, 16)
        Me.optMHT.Name = "optMHT"
        Me.optMHT.Size = New System.Drawing.Size(100, 17)
        Me.optMHT.TabIndex = 1
        Me.optMHT.TabStop = True
        Me.optMHT.Text = "Single File MHT"
        Me.optMHT.UseVisualStyleBackColor = True
        '
        'optDOC
        '
        Me.optDOC.AutoSize = True
        Me.optDOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDOC.Location = New System.Drawing.Point(33, 16)
        Me.optDOC.Name = "optDOC"
        Me.optDOC.Size = New System.Drawing.Size(77, 17)
        Me.optDOC.TabIndex = 0
        Me.optDOC.TabStop = True
        Me.optDOC.Text = "Word DOC"
        Me.optDOC.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.tvKB)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 91)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(618, 208)
        Me.Panel3.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.panelCategory)
        Me.Panel2.Controls.Add(Me.panelKeywords)
        Me.Panel2.Controls.Add(Me.cmbSearchFields)
        Me.Panel2.Controls.Add(Me.lblSearchBy)
        Me.Panel2.Controls.Add(Me.cmdSearch)
        Me.Panel2.Controls.Add(Me.cmbSharePointLists)
        Me.Panel2.Controls.Add(Me.lblCaseType)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(615, 82)
        Me.Panel2.TabIndex = 3
        '
        'panelCategory
        '
        Me.panelCategory.Controls.Add(Me.Label2)
        Me.panelCategory.Controls.Add(Me.Label3)
        Me.panelCategory.Controls.Add(Me.cmbType)
        Me.panelCategory.Controls.Add(Me.cmbCategory)
        Me.panelCategory.Location = New System.Drawing.Point(3, 46)
        Me.panelCategory.Name = "panelCategory"
        Me.panelCategory.Size = New System.Drawing.Size(482, 34)
        Me.panelCategory.TabIndex = 36
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(229, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Type"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(0, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Category"
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(266, 6)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(198, 21)
        Me.cmbType.TabIndex = 14
        '
        'cmbCategory
        '
        Me.cmbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategory.FormattingEnabled = True
        Me.cmbCategory.Location = New System.Drawing.Point(51, 5)
        Me.cmbCategory.Name = "cmbCategory"
        Me.cmbCategory.Size = New System.Drawing.Size(172, 21)
        Me.cmbCategory.TabIndex = 12
        '
        'panelKeywords
        '
        Me.panelKeywords.Controls.Add(Me.Label1)
        Me.panelKeywords.Controls.Add(Me.txtKeyword)
        Me.panelKeywords.Location = New System.Drawing.Point(6, 45)
        Me.panelKeywords.Name = "panelKeywords"
        Me.panelKeywords.Size = New System.Drawing.Size(277, 36)
        Me.panelKeywords.TabIndex = 35
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Keywords"
        '
        'txtKeyword
        '
        Me.txtKeyword.Location = New System.Drawing.Point(68, 8)
        Me.txtKeyword.Name = "txtKeyword"
        Me.txtKeyword.Size = New System.Drawing.Size(191, 20)
        Me.txtKeyword.TabIndex = 6
        '
        'cmbSearchFields
        '
        Me.cmbSearchFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSearchFields.FormattingEnabled = True
        Me.cmbSearchFields.Location = New System.Drawing.Point(269, 19)
        Me.cmbSearchFields.Name = "cmbSearchFields"
        Me.cmbSearchFields.Size = New System.Drawing.Size(122, 21)
        Me.cmbSearchFields.TabIndex = 33
        '
        'lblSearchBy
        '
        Me.lblSearchBy.AutoSize = True
        Me.lblSearchBy.Location = New System.Drawing.Point(266, 3)
        Me.lblSearchBy.Name = "lblSearchBy"
        Me.lblSearchBy.Size = New System.Drawing.Size(29, 13)
        Me.lblSearchBy.TabIndex = 34
        Me.lblSearchBy.Text = "Filter"
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(397, 17)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(70, 23)
        Me.cmdSearch.TabIndex = 32
        Me.cmdSearch.Text = "Show"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'cmbSharePointLists
        '
        Me.cmbSharePointLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSharePointLists.FormattingEnabled = True
        Me.cmbSharePointLists.Location = New System.Drawing.Point(4, 19)
        Me.cmbSharePointLists.Name = "cmbSharePointLists"
        Me.cmbSharePointLists.Size = New System.Drawing.Size(261, 21)
        Me.cmbSharePointLists.TabIndex = 30
        '
        'lblCaseType
        '
        Me.lblCaseType.AutoSize = True
        Me.lblCaseType.Location = New System.Drawing.Point(3, 3)
        Me.lblCaseType.Name = "lblCaseType"
        Me.lblCaseType.Size = New System.Drawing.Size(137, 13)
        Me.lblCaseType.TabIndex = 31
        Me.lblCaseType.Text = "From SharePoint Ticket List"
        '
        'frmSelectKB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 442)
        Me.Controls.Add(Me.tlp1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectKB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select a KB to reply to the email"
        Me.tlp1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.frameAttachmentNaming.ResumeLayout(False)
        Me.frameAttachmentNaming.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.panelCategory.ResumeLayout(False)
        Me.panelCategory.PerformLayout()
        Me.panelKeywords.ResumeLayout(False)
        Me.panelKeywords.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlp1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tvKB As System.Windows.Forms.TreeView
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkSendDirectly As System.Windows.Forms.CheckBox
    Friend WithEvents frameAttachmentNaming As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdInsert As System.Windows.Forms.Button
    Friend WithEvents optID As System.Windows.Forms.RadioButton
    Friend WithEvents optXPS As System.Windows.Forms.RadioButton
    Friend WithEvents optPDF As System.Windows.Forms.RadioButton
    Friend WithEvents optHTML As System.Windows.Forms.RadioButton
    Friend WithEvents optMHT As System.Windows.Forms.RadioButton
    Friend WithEvents optDOC As System.Windows.Forms.RadioButton
    Friend WithEvents optBoth As System.Windows.Forms.RadioButton
    Friend WithEvents optSubject As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents optURL As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents cmbSharePointLists As System.Windows.Forms.ComboBox
    Friend WithEvents lblCaseType As System.Windows.Forms.Label
    Friend WithEvents panelCategory As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCategory As System.Windows.Forms.ComboBox
    Friend WithEvents panelKeywords As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtKeyword As System.Windows.Forms.TextBox
    Friend WithEvents cmbSearchFields As System.Windows.Forms.ComboBox
    Friend WithEvents lblSearchBy As System.Windows.Forms.Label
End Class
