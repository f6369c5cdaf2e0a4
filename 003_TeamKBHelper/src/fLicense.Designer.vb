<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fLicense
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
        Dim BarColorBlend5 As ZenneRix.cBlendItems = New ZenneRix.cBlendItems
        Dim CFocalPoints1 As ZenneRix.cFocalPoints = New ZenneRix.cFocalPoints
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fLicense))
        Me.lblLicenseDesc = New System.Windows.Forms.Label
        Me.lblTrialDays = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtRegisteredEmail = New System.Windows.Forms.TextBox
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblWarning = New System.Windows.Forms.Label
        Me.cmdBuyNow = New System.Windows.Forms.Button
        Me.cmdActivate = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.frameLicenseTrial = New System.Windows.Forms.Panel
        Me.pb = New ZenneRix.ProgBarPlus
        Me.lblFailedMessage = New System.Windows.Forms.Label
        Me.frameLicenseRegistered = New System.Windows.Forms.Panel
        Me.cmdExit = New System.Windows.Forms.Button
        Me.txtLicenseKey = New System.Windows.Forms.Label
        Me.txtRegisteredUser = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.frameLicenseTrial.SuspendLayout()
        Me.frameLicenseRegistered.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLicenseDesc
        '
        Me.lblLicenseDesc.Location = New System.Drawing.Point(16, 9)
        Me.lblLicenseDesc.Name = "lblLicenseDesc"
        Me.lblLicenseDesc.Size = New System.Drawing.Size(493, 42)
        Me.lblLicenseDesc.TabIndex = 0
        Me.lblLicenseDesc.Text = "This product can be evaluated for 30 days before you decide if the application me" & _
            "ets your requirements. To use the application further, you need a valid license."
        Me.lblLicenseDesc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTrialDays
        '
        Me.lblTrialDays.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrialDays.Location = New System.Drawing.Point(20, 52)
        Me.lblTrialDays.Name = "lblTrialDays"
        Me.lblTrialDays.Size = New System.Drawing.Size(489, 23)
        Me.lblTrialDays.TabIndex = 1
        Me.lblTrialDays.Text = "You have 30 days left to evaluate the product."
        Me.lblTrialDays.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(21, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 19)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Registered Email :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRegisteredEmail
        '
        Me.txtRegisteredEmail.Location = New System.Drawing.Point(137, 110)
        Me.txtRegisteredEmail.Name = "txtRegisteredEmail"
        Me.txtRegisteredEmail.Size = New System.Drawing.Size(243, 20)
        Me.txtRegisteredEmail.TabIndex = 1
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(138, 136)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(242, 20)
        Me.txtCode.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Registration Key :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(135, 71)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(350, 32)
        Me.lblWarning.TabIndex = 6
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdBuyNow
        '
        Me.cmdBuyNow.Location = New System.Drawing.Point(389, 136)
        Me.cmdBuyNow.Name = "cmdBuyNow"
        Me.cmdBuyNow.Size = New System.Drawing.Size(120, 27)
        Me.cmdBuyNow.TabIndex = 4
        Me.cmdBuyNow.Text = "Purchase a License"
        Me.cmdBuyNow.UseVisualStyleBackColor = True
        '
        'cmdActivate
        '
        Me.cmdActivate.Location = New System.Drawing.Point(389, 104)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.Size = New System.Drawing.Size(120, 27)
        Me.cmdActivate.TabIndex = 3
        Me.cmdActivate.Text = "Activate"
        Me.cmdActivate.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Green
        Me.Label5.Location = New System.Drawing.Point(101, 265)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(352, 19)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "NOTE: Registration requires a live connection to our server!"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frameLicenseTrial
        '
        Me.frameLicenseTrial.Controls.Add(Me.pb)
        Me.frameLicenseTrial.Controls.Add(Me.lblFailedMessage)
        Me.frameLicenseTrial.Controls.Add(Me.Label5)
        Me.frameLicenseTrial.Controls.Add(Me.lblLicenseDesc)
        Me.frameLicenseTrial.Controls.Add(Me.cmdActivate)
        Me.frameLicenseTrial.Controls.Add(Me.lblTrialDays)
        Me.frameLicenseTrial.Controls.Add(Me.cmdBuyNow)
        Me.frameLicenseTrial.Controls.Add(Me.Label3)
        Me.frameLicenseTrial.Controls.Add(Me.lblWarning)
        Me.frameLicenseTrial.Controls.Add(Me.txtRegisteredEmail)
        Me.frameLicenseTrial.Controls.Add(Me.Label4)
        Me.frameLicenseTrial.Controls.Add(Me.txtCode)
        Me.frameLicenseTrial.Location = New System.Drawing.Point(0, 0)
        Me.frameLicenseTrial.Name = "frameLicenseTrial"
        Me.frameLicenseTrial.Size = New System.Drawing.Size(518, 330)
        Me.frameLicenseTrial.TabIndex = 10
        '
        'pb
        '
        BarColorBlend5.iColor = New System.Drawing.Color() {System.Drawing.Color.Navy, System.Drawing.Color.Blue}
        BarColorBlend5.iPoint = New Single() {0.0!, 1.0!}
        Me.pb.BarColorBlend = BarColorBlend5
        Me.pb.BarColorSolid = System.Drawing.Color.Blue
        Me.pb.BarColorSolidB = System.Drawing.Color.White
        Me.pb.BarLength = ZenneRix.ProgBarPlus.eBarLength.Percent
        Me.pb.BarLengthValue = CType(25, Short)
        Me.pb.BarPadding = New System.Windows.Forms.Padding(0)
        Me.pb.BarStyleFill = ZenneRix.ProgBarPlus.eBarStyle.Cylon
        Me.pb.BarStyleHatch = System.Drawing.Drawing2D.HatchStyle.SmallCheckerBoard
        Me.pb.BarStyleLinear = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        Me.pb.BarStyleTexture = Nothing
        Me.pb.BarStyleWrapMode = System.Drawing.Drawing2D.WrapMode.Clamp
        Me.pb.BarType = ZenneRix.ProgBarPlus.eBarType.Panel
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
        Me.pb.FillDirection = ZenneRix.ProgBarPlus.eFillDirection.Right
        CFocalPoints1.CenterPoint = CType(resources.GetObject("CFocalPoints1.CenterPoint"), System.Drawing.PointF)
        CFocalPoints1.FocusScales = CType(resources.GetObject("CFocalPoints1.FocusScales"), System.Drawing.PointF)
        Me.pb.FocalPoints = CFocalPoints1
        Me.pb.Location = New System.Drawing.Point(137, 252)
        Me.pb.Name = "pb"
        Me.pb.Orientation = ZenneRix.ProgBarPlus.eOrientation.Normal
        Me.pb.Shape = ZenneRix.ProgBarPlus.eShape.None
        Me.pb.ShapeTextFont = New System.Drawing.Font("Arial Black", 30.0!)
        Me.pb.ShapeTextRotate = ZenneRix.ProgBarPlus.eRotateText.NoRotation
        Me.pb.Size = New System.Drawing.Size(243, 10)
        Me.pb.TabIndex = 15
        Me.pb.TextAlignment = System.Drawing.StringAlignment.Center
        Me.pb.TextAlignmentVert = System.Drawing.StringAlignment.Center
        Me.pb.TextPlacement = ZenneRix.ProgBarPlus.eTextPlacement.Center
        Me.pb.TextRotate = ZenneRix.ProgBarPlus.eRotateText.NoRotation
        Me.pb.TextShow = ZenneRix.ProgBarPlus.eTextShow.None
        Me.pb.Value = 50
        Me.pb.Visible = False
        '
        'lblFailedMessage
        '
        Me.lblFailedMessage.ForeColor = System.Drawing.Color.Red
        Me.lblFailedMessage.Location = New System.Drawing.Point(134, 159)
        Me.lblFailedMessage.Name = "lblFailedMessage"
        Me.lblFailedMessage.Size = New System.Drawing.Size(246, 32)
        Me.lblFailedMessage.TabIndex = 12
        Me.lblFailedMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frameLicenseRegistered
        '
        Me.frameLicenseRegistered.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.frameLicenseRegistered.Controls.Add(Me.cmdExit)
        Me.frameLicenseRegistered.Controls.Add(Me.txtLicenseKey)
        Me.frameLicenseRegistered.Controls.Add(Me.txtRegisteredUser)
        Me.frameLicenseRegistered.Controls.Add(Me.Label2)
        Me.frameLicenseRegistered.Controls.Add(Me.Label1)
        Me.frameLicenseRegistered.Location = New System.Drawing.Point(6, 341)
        Me.frameLicenseRegistered.Name = "frameLicenseRegistered"
        Me.frameLicenseRegistered.Size = New System.Drawing.Size(452, 290)
        Me.frameLicenseRegistered.TabIndex = 11
        Me.frameLicenseRegistered.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(132, 106)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(120, 27)
        Me.cmdExit.TabIndex = 9
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtLicenseKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicenseKey.Location = New System.Drawing.Point(137, 73)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(200, 19)
        Me.txtLicenseKey.TabIndex = 5
        '
        'txtRegisteredUser
        '
        Me.txtRegisteredUser.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtRegisteredUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRegisteredUser.Location = New System.Drawing.Point(137, 54)
        Me.txtRegisteredUser.Name = "txtRegisteredUser"
        Me.txtRegisteredUser.Size = New System.Drawing.Size(200, 19)
        Me.txtRegisteredUser.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(19, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Registered To:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Registered Version"
        '
        'fLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 334)
        Me.Controls.Add(Me.frameLicenseRegistered)
        Me.Controls.Add(Me.frameLicenseTrial)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Register"
        Me.TopMost = True
        Me.frameLicenseTrial.ResumeLayout(False)
        Me.frameLicenseTrial.PerformLayout()
        Me.frameLicenseRegistered.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLicenseDesc As System.Windows.Forms.Label
    Friend WithEvents lblTrialDays As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRegisteredEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdBuyNow As System.Windows.Forms.Button
    Friend WithEvents cmdActivate As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents frameLicenseTrial As System.Windows.Forms.Panel
    Friend WithEvents frameLicenseRegistered As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLicenseKey As System.Windows.Forms.Label
    Friend WithEvents txtRegisteredUser As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents pb As ZenneRix.ProgBarPlus
    Friend WithEvents lblFailedMessage As System.Windows.Forms.Label
End Class
