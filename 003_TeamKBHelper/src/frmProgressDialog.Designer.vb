<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgressDialog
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
        Dim CBlendItems1 As ZenneRix.cBlendItems = New ZenneRix.cBlendItems
        Dim CFocalPoints1 As ZenneRix.cFocalPoints = New ZenneRix.cFocalPoints
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgressDialog))
        Me.lblCaption = New System.Windows.Forms.Label
        Me.pb = New ZenneRix.ProgBarPlus
        Me.SuspendLayout()
        '
        'lblCaption
        '
        Me.lblCaption.Location = New System.Drawing.Point(12, 6)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(339, 16)
        Me.lblCaption.TabIndex = 1
        Me.lblCaption.Text = "Please wait... processing request"
        Me.lblCaption.UseWaitCursor = True
        '
        'pb
        '
        CBlendItems1.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        CBlendItems1.iPoint = New Single() {0.0!, 1.0!}
        Me.pb.BarColorBlend = CBlendItems1
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLength = ZenneRix.ProgBarPlus.eBarLength.Fixed
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = ZenneRix.ProgBarPlus.eBarStyle.Cylon
        Me.pb.BarStyleHatch = System.Drawing.Drawing2D.HatchStyle.SmallCheckerBoard
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarStyleWrapMode = System.Drawing.Drawing2D.WrapMode.Clamp
        Me.pb.BarType = ZenneRix.ProgBarPlus.eBarType.Smooth
        Me.pb.BorderWidth = CType(1, Short)
        Me.pb.Corners.All = CType(0, Short)
        Me.pb.Corners.LowerLeft = CType(0, Short)
        Me.pb.Corners.LowerRight = CType(0, Short)
        Me.pb.Corners.UpperLeft = CType(0, Short)
        Me.pb.Corners.UpperRight = CType(0, Short)
        Me.pb.CornersApply = ZenneRix.ProgBarPlus.eCornersApply.All
        Me.pb.CylonInterval = CType(2, Short)
        Me.pb.CylonMove = 3.0!
        Me.pb.CylonRun = True
        Me.pb.FillDirection = ZenneRix.ProgBarPlus.eFillDirection.LeftRight
        CFocalPoints1.CenterPoint = CType(resources.GetObject("CFocalPoints1.CenterPoint"), System.Drawing.PointF)
        CFocalPoints1.FocusScales = CType(resources.GetObject("CFocalPoints1.FocusScales"), System.Drawing.PointF)
        Me.pb.FocalPoints = CFocalPoints1
        Me.pb.Location = New System.Drawing.Point(15, 25)
        Me.pb.Name = "pb"
        Me.pb.Orientation = ZenneRix.ProgBarPlus.eOrientation.Horizontal
        Me.pb.Shape = ZenneRix.ProgBarPlus.eShape.Rectangle
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.ShapeTextRotate = ZenneRix.ProgBarPlus.eRotateText.Default
        Me.pb.Size = New System.Drawing.Size(336, 10)
        Me.pb.TabIndex = 3
        Me.pb.TextAlignment = System.Drawing.StringAlignment.Center
        Me.pb.TextAlignmentVert = System.Drawing.StringAlignment.Center
        Me.pb.TextPlacement = ZenneRix.ProgBarPlus.eTextPlacement.Center
        Me.pb.TextRotate = ZenneRix.ProgBarPlus.eRotateText.Default
        Me.pb.TextShow = ZenneRix.ProgBarPlus.eTextShow.Value
        Me.pb.Value = 50
        '
        'frmProgressDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ClientSize = New System.Drawing.Size(361, 41)
        Me.ControlBox = False
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.lblCaption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "frmProgressDialog"
        Me.ShowInTaskbar = False
        Me.Text = "Reading SharePoint Site..."
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblCaption As System.Windows.Forms.Label
    Public WithEvents pb As ZenneRix.ProgBarPlus
End Class
