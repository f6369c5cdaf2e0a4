' Stand-in for Office's command bars (Microsoft.Office.Core), reached through Outlook's Explorer.CommandBars.
Namespace Microsoft.Office.Core

    Public Class CommandBars
        Public Function FindControl(Optional [Type] As Object = Nothing, Optional Id As Object = Nothing, Optional Tag As Object = Nothing, Optional Visible As Object = Nothing) As Object
            Return New CommandBarControl
        End Function
    End Class

    Public Class CommandBarControl
        Public ReadOnly Property Enabled As Boolean = True
        ' Send/Receive has nothing to do: the stand-in's Send files the mail in Sent Items at once.
        Public Sub Execute()
        End Sub
    End Class

End Namespace
