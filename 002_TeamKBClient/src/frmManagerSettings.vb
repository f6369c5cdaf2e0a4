''' <summary>
''' The Client's host for its ucSettingsData (the data source screen that Main opens): Save stores the
''' site through the control and closes; Exit closes without saving.
''' </summary>
Public Class frmManagerSettings
    Inherits Form
    Private WithEvents cmdSave As New ToolStripButton("&Save") With {.Name = "cmdSave"}
    Private WithEvents cmdExit As New ToolStripButton("E&xit") With {.Name = "cmdExit"}
    Public ReadOnly objControl As New ucSettingsData With {.Name = "DataSettings", .Dock = DockStyle.Fill}

    Public Sub New()
        Dim tb As New ToolStrip With {.Name = "tb", .GripStyle = ToolStripGripStyle.Hidden}
        tb.Items.AddRange({cmdSave, New ToolStripSeparator, cmdExit})
        Controls.Add(objControl)
        Controls.Add(tb)
        Text = "Settings : KB Data Source"
        ClientSize = New Size(740, 530)
        StartPosition = FormStartPosition.CenterScreen
        TopMost = True
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        If objControl.SaveGlobalSettings() Then Close()
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
        Close()
    End Sub
End Class
