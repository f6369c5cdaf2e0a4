''' <summary>
''' Links one Outlook-side field name to the SharePoint list column it fills.
''' </summary>
Public Class cMapping
    Public OutlookField As String
    Public SharePointField As String
End Class
