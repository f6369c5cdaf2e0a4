<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fChooseCommonLists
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fChooseCommonLists))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lvLists = New System.Windows.Forms.ListView
        Me.List = New System.Windows.Forms.ColumnHeader
        Me.Site = New System.Windows.Forms.ColumnHeader
        Me.ilTree = New System.Windows.Forms.ImageList(Me.components)
        Me.optExisting = New System.Windows.Forms.RadioButton
        Me.optNew = New System.Windows.Forms.RadioButton
        Me.lblWarning = New System.Windows.Forms.Label
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(568, 96)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(110, 28)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "E&xit"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lvLists
        '
        Me.lvLists.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.List, Me.Site})
        Me.lvLists.FullRowSelect = True
        Me.lvLists.Location = New System.Drawing.Point(31, 58)
        Me.lvLists.MultiSelect = False
        Me.lvLists.Name = "lvLists"
        Me.lvLists.Size = New System.Drawing.Size(531, 294)
        Me.lvLists.SmallImageList = Me.ilTree
        Me.lvLists.TabIndex = 11
        Me.lvLists.UseCompatibleStateImageBehavior = False
        Me.lvLists.View = System.Windows.Forms.View.Details
        '
        'List
        '
        Me.List.Text = "List Name"
        Me.List.Width = 189
        '
        'Site
        '
        Me.Site.Text = "SharePoint Site"
        Me.Site.Width = 313
        '
        'ilTree
        '
        Me.ilTree.ImageStream = CType(resources.GetObject("ilTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilTree.TransparentColor = System.Drawing.Color.Transparent
        Me.ilTree.Images.SetKeyName(0, "site")
        Me.ilTree.Images.SetKeyName(1, "list1")
        Me.ilTree.Images.SetKeyName(2, "list")
        '
        'optExisting
        '
        Me.optExisting.AutoSize = True
        Me.optExisting.Checked = True
        Me.optExisting.Location = New System.Drawing.Point(12, 35)
        Me.optExisting.Name = "optExisting"
        Me.optExisting.Size = New System.Drawing.Size(339, 17)
        Me.optExisting.TabIndex = 10
        Me.optExisting.TabStop = True
        Me.optExisting.Text = "Existing SharePoint Lists that were already mapped and configured"
        Me.optExisting.UseVisualStyleBackColor = True
        '
        'optNew
        '
        Me.optNew.AutoSize = True
        Me.optNew.Location = New System.Drawing.Point(12, 12)
        Me.optNew.Name = "optNew"
        Me.optNew.Size = New System.Drawing.Size(160, 17)
        Me.optNew.TabIndex = 9
        Me.optNew.Text = "Add New KB SharePoint List"
        Me.optNew.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(31, 355)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(531, 19)
        Me.lblWarning.TabIndex = 16
        '
        'cmdDelete
        '
        Me.cmdDelete.Image = My.Resources.Resources.delete
        Me.cmdDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDelete.Location = New System.Drawing.Point(568, 324)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(110, 28)
        Me.cmdDelete.TabIndex = 14
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Image = My.Resources.Resources.application_view_detail
        Me.cmdOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdOK.Location = New System.Drawing.Point(568, 59)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(110, 28)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "Mapping..."
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'fChooseCommonLists
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(687, 376)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lvLists)
        Me.Controls.Add(Me.optExisting)
        Me.Controls.Add(Me.optNew)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "fChooseCommonLists"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configure KB SharePoint Lists"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lvLists As System.Windows.Forms.ListView
    Friend WithEvents List As System.Windows.Forms.ColumnHeader
    Friend WithEvents Site As System.Windows.Forms.ColumnHeader
    Friend WithEvents optExisting As System.Windows.Forms.RadioButton
    Friend WithEvents optNew As System.Windows.Forms.RadioButton
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents ilTree As System.Windows.Forms.ImageList
End Class
