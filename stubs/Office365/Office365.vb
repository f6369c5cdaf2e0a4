' Stand-in for the Office 365 sign-in/download helper (PeldeNor.Office365), reached only for sites on
' sharepoint.com. No claims sign-in is rebuilt: the cookie container is empty and a list item's
' attachment is fetched over plain HTTP.
Namespace PeldeNor.Office365
    Public Class MsOnlineClaimsHelper
        Public Sub New(targetSite As String, userName As String, password As String)
        End Sub
        Public ReadOnly Property CookieContainer As New System.Net.CookieContainer
    End Class

    Public Class DownloadFile
        Private ReadOnly User, Pwd As String
        Public Sub New(targetSite As String, userName As String, password As String)
            User = userName : Pwd = password
        End Sub

        ' Fetches <site>/Lists/<list>/Attachments/<id>/<name> into destinationFolder; returns the file's path.
        Public Function DownloadAttachedFileFromListItem(siteUrl As String, subSiteName As String, itemId As Integer, attachmentName As String, listName As String, destinationFolder As String) As String
            Dim f = IO.Path.Combine(destinationFolder, attachmentName)
            Using w As New System.Net.WebClient
                If User <> "" Then w.Credentials = New System.Net.NetworkCredential(User, Pwd)
                w.DownloadFile(siteUrl.TrimEnd("/"c) & "/Lists/" & listName & "/Attachments/" & itemId & "/" & attachmentName, f)
            End Using
            Return f
        End Function
    End Class
End Namespace
