<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTemplates
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTemplates))
        Me.tlp1 = New System.Windows.Forms.TableLayoutPanel
        Me.tb = New System.Windows.Forms.ToolStrip
        Me.cmdSave = New System.Windows.Forms.ToolStripButton
        Me.sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdExit = New System.Windows.Forms.ToolStripButton
        Me.tlpParent = New System.Windows.Forms.TableLayoutPanel
        Me.HTMLEditor = New ZenneRix.HTMLEditor
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.panel1 = New System.Windows.Forms.Panel
        Me.lblTags = New System.Windows.Forms.Label
        Me.cmbTemplate = New System.Windows.Forms.ComboBox
        Me.lblSelectTemplate = New System.Windows.Forms.Label
        Me.fpsTags = New AxFPUSpreadADO.AxfpSpread
        Me.tlp1.SuspendLayout()
        Me.tb.SuspendLayout()
        Me.tlpParent.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.panel1.SuspendLayout()
        CType(Me.fpsTags, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlp1
        '
        Me.tlp1.ColumnCount = 1
        Me.tlp1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp1.Controls.Add(Me.tb, 0, 0)
        Me.tlp1.Controls.Add(Me.tlpParent, 0, 1)
        Me.tlp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlp1.Location = New System.Drawing.Point(0, 0)
        Me.tlp1.Name = "tlp1"
        Me.tlp1.RowCount = 2
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp1.Size = New System.Drawing.Size(908, 463)
        Me.tlp1.TabIndex = 1
        '
        'tb
        '
        Me.tb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSave, Me.sep2, Me.cmdExit})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(908, 40)
        Me.tb.TabIndex = 1
        Me.tb.Text = "ToolStrip1"
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(47, 37)
        Me.cmdSave.Text = "  &Save  "
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'sep2
        '
        Me.sep2.Name = "sep2"
        Me.sep2.Size = New System.Drawing.Size(6, 40)
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(47, 37)
        Me.cmdExit.Text = "   E&xit   "
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tlpParent
        '
        Me.tlpParent.ColumnCount = 2
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 275.0!))
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpParent.Controls.Add(Me.HTMLEditor, 1, 0)
        Me.tlpParent.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.tlpParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpParent.Location = New System.Drawing.Point(3, 43)
        Me.tlpParent.Name = "tlpParent"
        Me.tlpParent.RowCount = 1
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpParent.Size = New System.Drawing.Size(902, 417)
        Me.tlpParent.TabIndex = 2
        '
        'HTMLEditor
        '
        Me.HTMLEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HTMLEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HTMLEditor.HTML = resources.GetString("HTMLEditor.HTML")
        Me.HTMLEditor.Location = New System.Drawing.Point(278, 3)
        Me.HTMLEditor.Name = "HTMLEditor"
        Me.HTMLEditor.Size = New System.Drawing.Size(621, 411)
        Me.HTMLEditor.TabIndex = 3
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.fpsTags, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(269, 411)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.lblTags)
        Me.panel1.Controls.Add(Me.cmbTemplate)
        Me.panel1.Controls.Add(Me.lblSelectTemplate)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel1.Location = New System.Drawing.Point(3, 3)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(263, 59)
        Me.panel1.TabIndex = 0
        '
        'lblTags
        '
        Me.lblTags.AutoSize = True
        Me.lblTags.Location = New System.Drawing.Point(6, 39)
        Me.lblTags.Name = "lblTags"
        Me.lblTags.Size = New System.Drawing.Size(217, 13)
        Me.lblTags.TabIndex = 2
        Me.lblTags.Text = "Available variables (Press 'Ctrl + C' to copy)"
        Me.lblTags.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbTemplate
        '
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.FormattingEnabled = True
        Me.cmbTemplate.ItemHeight = 13
        Me.cmbTemplate.Location = New System.Drawing.Point(0, 15)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(260, 21)
        Me.cmbTemplate.TabIndex = 1
        '
        'lblSelectTemplate
        '
        Me.lblSelectTemplate.AutoSize = True
        Me.lblSelectTemplate.Location = New System.Drawing.Point(-3, -1)
        Me.lblSelectTemplate.Name = "lblSelectTemplate"
        Me.lblSelectTemplate.Size = New System.Drawing.Size(153, 13)
        Me.lblSelectTemplate.TabIndex = 0
        Me.lblSelectTemplate.Text = "Select a template to customize"
        '
        'fpsTags
        '
        Me.fpsTags.DataSource = Nothing
        Me.fpsTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fpsTags.Location = New System.Drawing.Point(3, 68)
        Me.fpsTags.Name = "fpsTags"
        Me.fpsTags.OcxState = CType(resources.GetObject("fpsTags.OcxState"), System.Windows.Forms.AxHost.State)
        Me.fpsTags.Size = New System.Drawing.Size(263, 340)
        Me.fpsTags.TabIndex = 1
        '
        'frmTemplates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 463)
        Me.Controls.Add(Me.tlp1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTemplates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Team Settings"
        Me.TopMost = True
        Me.tlp1.ResumeLayout(False)
        Me.tlp1.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.tlpParent.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        CType(Me.fpsTags, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlp1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlpParent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmbTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectTemplate As System.Windows.Forms.Label
    Friend WithEvents lblTags As System.Windows.Forms.Label
    Friend WithEvents HTMLEditor As ZenneRix.HTMLEditor
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents fpsTags As AxFPUSpreadADO.AxfpSpread
#End Region
End Class
