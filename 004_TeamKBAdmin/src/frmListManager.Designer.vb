<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListManager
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCategories = New System.Windows.Forms.Label
        Me.lstCategories = New System.Windows.Forms.ListBox
        Me.txtCategory = New System.Windows.Forms.TextBox
        Me.cmdAddCategory = New System.Windows.Forms.Button
        Me.cmdRemoveCategory = New System.Windows.Forms.Button
        Me.lblTypes = New System.Windows.Forms.Label
        Me.lstTypes = New System.Windows.Forms.ListBox
        Me.txtType = New System.Windows.Forms.TextBox
        Me.cmdAddType = New System.Windows.Forms.Button
        Me.cmdRemoveType = New System.Windows.Forms.Button
        Me.lblWarning = New System.Windows.Forms.Label
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblCategories
        '
        Me.lblCategories.AutoSize = True
        Me.lblCategories.Location = New System.Drawing.Point(12, 9)
        Me.lblCategories.Name = "lblCategories"
        Me.lblCategories.Text = "Problem Categories"
        '
        'lstCategories
        '
        Me.lstCategories.Location = New System.Drawing.Point(12, 27)
        Me.lstCategories.Name = "lstCategories"
        Me.lstCategories.Size = New System.Drawing.Size(240, 186)
        Me.lstCategories.TabIndex = 0
        '
        'txtCategory
        '
        Me.txtCategory.Location = New System.Drawing.Point(12, 221)
        Me.txtCategory.Name = "txtCategory"
        Me.txtCategory.Size = New System.Drawing.Size(240, 21)
        Me.txtCategory.TabIndex = 1
        '
        'cmdAddCategory
        '
        Me.cmdAddCategory.Location = New System.Drawing.Point(12, 248)
        Me.cmdAddCategory.Name = "cmdAddCategory"
        Me.cmdAddCategory.Size = New System.Drawing.Size(117, 23)
        Me.cmdAddCategory.TabIndex = 2
        Me.cmdAddCategory.Text = "Add Category"
        '
        'cmdRemoveCategory
        '
        Me.cmdRemoveCategory.Location = New System.Drawing.Point(135, 248)
        Me.cmdRemoveCategory.Name = "cmdRemoveCategory"
        Me.cmdRemoveCategory.Size = New System.Drawing.Size(117, 23)
        Me.cmdRemoveCategory.TabIndex = 3
        Me.cmdRemoveCategory.Text = "Remove Category"
        '
        'lblTypes
        '
        Me.lblTypes.AutoSize = True
        Me.lblTypes.Location = New System.Drawing.Point(270, 9)
        Me.lblTypes.Name = "lblTypes"
        Me.lblTypes.Text = "Problem Types of the selected category"
        '
        'lstTypes
        '
        Me.lstTypes.Location = New System.Drawing.Point(270, 27)
        Me.lstTypes.Name = "lstTypes"
        Me.lstTypes.Size = New System.Drawing.Size(240, 186)
        Me.lstTypes.TabIndex = 4
        '
        'txtType
        '
        Me.txtType.Location = New System.Drawing.Point(270, 221)
        Me.txtType.Name = "txtType"
        Me.txtType.Size = New System.Drawing.Size(240, 21)
        Me.txtType.TabIndex = 5
        '
        'cmdAddType
        '
        Me.cmdAddType.Location = New System.Drawing.Point(270, 248)
        Me.cmdAddType.Name = "cmdAddType"
        Me.cmdAddType.Size = New System.Drawing.Size(117, 23)
        Me.cmdAddType.TabIndex = 6
        Me.cmdAddType.Text = "Add Type"
        '
        'cmdRemoveType
        '
        Me.cmdRemoveType.Location = New System.Drawing.Point(393, 248)
        Me.cmdRemoveType.Name = "cmdRemoveType"
        Me.cmdRemoveType.Size = New System.Drawing.Size(117, 23)
        Me.cmdRemoveType.TabIndex = 7
        Me.cmdRemoveType.Text = "Remove Type"
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(12, 282)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(336, 30)
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(354, 285)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.Text = "&Save"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(435, 285)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 9
        Me.cmdExit.Text = "E&xit"
        '
        'frmListManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(522, 320)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblCategories, Me.lstCategories, Me.txtCategory, Me.cmdAddCategory, Me.cmdRemoveCategory, Me.lblTypes, Me.lstTypes, Me.txtType, Me.cmdAddType, Me.cmdRemoveType, Me.lblWarning, Me.cmdSave, Me.cmdExit})
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmListManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings : Problem Categories and Types"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCategories As System.Windows.Forms.Label
    Friend WithEvents lstCategories As System.Windows.Forms.ListBox
    Friend WithEvents txtCategory As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddCategory As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveCategory As System.Windows.Forms.Button
    Friend WithEvents lblTypes As System.Windows.Forms.Label
    Friend WithEvents lstTypes As System.Windows.Forms.ListBox
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddType As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveType As System.Windows.Forms.Button
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
