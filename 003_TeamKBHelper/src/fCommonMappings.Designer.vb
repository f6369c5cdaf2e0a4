<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCommonMappings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fCommonMappings))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdClearApp = New System.Windows.Forms.Button()
        Me.cmdSharePointListURL = New System.Windows.Forms.Button()
        Me.txtSharePointListURL = New System.Windows.Forms.TextBox()
        Me.lblSelectList = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FPS = New AxFPUSpreadADO.AxfpSpread()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FPS, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(644, 562)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cmdClearApp)
        Me.Panel1.Controls.Add(Me.cmdSharePointListURL)
        Me.Panel1.Controls.Add(Me.txtSharePointListURL)
        Me.Panel1.Controls.Add(Me.lblSelectList)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(638, 80)
        Me.Panel1.TabIndex = 0
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.LemonChiffon
        Me.PictureBox2.Location = New System.Drawing.Point(359, 60)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 12)
        Me.PictureBox2.TabIndex = 38
        Me.PictureBox2.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(385, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 12)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Required Fields"
        '
        'cmdClearApp
        '
        Me.cmdClearApp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearApp.Location = New System.Drawing.Point(572, 18)
        Me.cmdClearApp.Name = "cmdClearApp"
        Me.cmdClearApp.Size = New System.Drawing.Size(54, 27)
        Me.cmdClearApp.TabIndex = 30
        Me.cmdClearApp.Text = "Clear"
        Me.cmdClearApp.UseVisualStyleBackColor = True
        '
        'cmdSharePointListURL
        '
        Me.cmdSharePointListURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSharePointListURL.Image = My.Resources.Resources.site
        Me.cmdSharePointListURL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSharePointListURL.Location = New System.Drawing.Point(460, 18)
        Me.cmdSharePointListURL.Name = "cmdSharePointListURL"
        Me.cmdSharePointListURL.Size = New System.Drawing.Size(106, 27)
        Me.cmdSharePointListURL.TabIndex = 29
        Me.cmdSharePointListURL.Text = "  Specify URL"
        Me.cmdSharePointListURL.UseVisualStyleBackColor = True
        '
        'txtSharePointListURL
        '
        Me.txtSharePointListURL.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSharePointListURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSharePointListURL.Location = New System.Drawing.Point(6, 22)
        Me.txtSharePointListURL.Name = "txtSharePointListURL"
        Me.txtSharePointListURL.ReadOnly = True
        Me.txtSharePointListURL.Size = New System.Drawing.Size(448, 21)
        Me.txtSharePointListURL.TabIndex = 28
        '
        'lblSelectList
        '
        Me.lblSelectList.AutoSize = True
        Me.lblSelectList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectList.Location = New System.Drawing.Point(3, 6)
        Me.lblSelectList.Name = "lblSelectList"
        Me.lblSelectList.Size = New System.Drawing.Size(109, 13)
        Me.lblSelectList.TabIndex = 27
        Me.lblSelectList.Text = "KB SharePoint list:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(290, 13)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Map fields between Outlook mail to SharePoint list"
        '
        'FPS
        '
        Me.FPS.DataSource = Nothing
        Me.FPS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FPS.Location = New System.Drawing.Point(3, 89)
        Me.FPS.Name = "FPS"
        Me.FPS.OcxState = CType(resources.GetObject("FPS.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FPS.Size = New System.Drawing.Size(638, 400)
        Me.FPS.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblWarning)
        Me.Panel2.Controls.Add(Me.cmdExit)
        Me.Panel2.Controls.Add(Me.cmdSave)
        Me.Panel2.Location = New System.Drawing.Point(3, 495)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(638, 64)
        Me.Panel2.TabIndex = 2
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(275, 3)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(360, 60)
        Me.lblWarning.TabIndex = 7
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(139, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(130, 28)
        Me.cmdExit.TabIndex = 6
        Me.cmdExit.Text = "&Cancel"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Image = My.Resources.Resources.Save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(4, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(129, 28)
        Me.cmdSave.TabIndex = 5
        Me.cmdSave.Text = "&Save Mapping"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'fCommonMappings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(644, 562)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fCommonMappings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fields Mapping - Outlook Mail to SharePoint List"
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdClearApp As System.Windows.Forms.Button
    Friend WithEvents cmdSharePointListURL As System.Windows.Forms.Button
    Friend WithEvents txtSharePointListURL As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectList As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FPS As AxFPUSpreadADO.AxfpSpread
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
