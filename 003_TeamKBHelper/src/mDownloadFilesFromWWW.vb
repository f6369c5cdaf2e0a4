' Fetches files over HTTP(S) with stored or prompted credentials, and rewrites HTML bodies so
' image references point at absolute site URLs or inline content IDs. DownloadFileFromWWW tries
' the saved login for an address first. It then retries with whatever the login dialog leaves in
' the shared UserName and Password, and saves the credentials after a success.
' DownloadFileFromOffice365 instead hands the site, list, item number and attachment name to an
' external downloader class. GetSiteURLLeftOfFirstSlash yields a scheme-and-host base of the kind
' FixOrphanedImageLink prepends to root-relative image sources.
Option Strict Off
Option Explicit On

Imports System.Web

Public Module mDownloadFilesFromWWW

    ''' <summary>
    ''' this function download the file using the web client
    ''' </summary>
    Public Function DownloadFileFromWWW(ByVal imageAddress As String, ByVal strOutputFile As String) As Boolean
        ' The EH handler covers only the setup steps; once On Error Resume Next runs inside the
        ' loop, download errors are read from Err instead of jumping there.
        On Error GoTo EH
        Dim webClient As New System.Net.WebClient

        ' ReadCredential is called before UserName is checked, so the first attempt uses whatever
        ' login is then held in the shared UserName and Password.
        ReadCredential(imageAddress)
        If UserName <> "" Then
            webClient.Credentials = New System.Net.NetworkCredential(UserName, Password)
        End If

        Do
            ' Running this statement on each pass resets Err, so the checks below see only the
            ' error from this attempt.
            On Error Resume Next
            webClient.DownloadFile(imageAddress, strOutputFile)

            ' Only error 5 is treated as a login failure and leads to a prompt; any other error
            ' ends the loop after one attempt, returning False.
            If Err.Number = 5 Then 'Call failed due to the authentication)
                'check if we are accessing outside the network but network is not available
                If IsOutsideNetworkAvailable() = False Then
                    ' The shared flag is not reset in this function, so repeated offline failures
                    ' do not repeat the message.
                    If blnDisconnectedNetworkMessageDisplayed = False Then
                        blnDisconnectedNetworkMessageDisplayed = True
                        MsgBox("It seems either the system is disconnected from the network or the site '" & LCase(imageAddress) & "' is unavailable!" & vbNewLine & vbNewLine & "Review your network connectivity and try back again later.", MsgBoxStyle.Critical, "Team TimeSheet")
                    End If
                    DownloadFileFromWWW = False
                    Exit Function
                End If

                Dim ofrmLogin As New login
                ' Load the login form
                ofrmLogin.Text = "Connect to '" & TrimServerDisplayName(imageAddress) & "'."
                ofrmLogin.lblConnectingTo.Text = "Connecting to " & TrimServerDisplayName(imageAddress)
                ' A non-empty UserName at this point means the login just tried was rejected, so
                ' the warning is shown; with none, the dialog opens without it.
                If UserName <> "" Then
                    ofrmLogin.lblwarning.Text = "Invalid Username or Password"
                Else

                    ofrmLogin.lblwarning.Text = ""
                End If
                ' Show the form.
                ofrmLogin.ShowDialog()

                ' The outcome depends on the shared Cancelled, UserName and Password values as
                ' they stand after the dialog closes; a non-empty name loops back for another
                ' attempt with it.
                If Cancelled = False Then
                    If UserName <> "" Then
                        webClient.Credentials = New System.Net.NetworkCredential(UserName, Password)
                        Continue Do
                    Else ' empty username, do nothing, avoid loop
                        ' Leaving here stops the dialog from reappearing endlessly when no user
                        ' name is given; nothing was downloaded.
                        Exit Do
                    End If
                Else
                    DownloadFileFromWWW = False
                    Exit Do
                End If
            ElseIf Err.Number = 0 Then
                ' True only here, where the file was downloaded.
                DownloadFileFromWWW = True
                ' Credentials are persisted only after a successful download, and only when the
                ' settings object exists.
                If Not objMySettings Is Nothing Then
                    SaveCredential(imageAddress)
                End If
            End If

            Exit Do
        Loop

        Err.Clear()
        Exit Function

EH:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Download.DownloadFileFromWWW")
        DownloadFileFromWWW = False
    End Function

    Public Function GetWindowsTempFolder() As String
        Dim strTempFolder As String = ""
        On Error GoTo EH
        ' The returned path always ends with a backslash and the folder is created on first use;
        ' on failure the return value is never assigned, so callers get Nothing.
        strTempFolder = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) & "\TIT\"
        If My.Computer.FileSystem.DirectoryExists(strTempFolder) = False Then
            My.Computer.FileSystem.CreateDirectory(strTempFolder)
        End If
        GetWindowsTempFolder = strTempFolder
        Exit Function
EH:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGlobal.GetWindowsTempFolder")
    End Function

    Public Function AppendHTMLBodyWithCIDImage(ByVal strHTMLBody As String, ByVal ImageFileName As String, ByVal strCID As String) As String
        Dim lCurrePosition As Long
        Dim strLeft As String
        Dim strRight As String
        On Error GoTo EH

        ' Only the first occurrence is rewritten. Example: <img src="a.png"> (17 chars) finds
        ' a.png at 11. strLeft is <img src="a, and strRight keeps the last 17-11-5=1 char, >, so
        ' the closing quote is dropped. Cutting strLeft back to its last = gives <img src=, and
        ' the result is <img src="strCID" >.
        lCurrePosition = InStr(strHTMLBody, ImageFileName)
        If lCurrePosition > 0 Then
            strLeft = Left(strHTMLBody, lCurrePosition)
            strRight = Right(strHTMLBody, Len(strHTMLBody) - lCurrePosition - Len(ImageFileName))

            ' An empty tail, or no = before the name, yields an empty string rather than the
            ' original body, so callers must test for it.
            If strRight <> "" Then
                'trim the string untill we find the tag
                lCurrePosition = InStrRev(UCase(strLeft), "=")
                strLeft = Left(strLeft, lCurrePosition)
                If strLeft <> "" Then
                    strLeft = strLeft & Chr(34) & strCID & Chr(34) & " "
                    AppendHTMLBodyWithCIDImage = strLeft & strRight
                Else
                    AppendHTMLBodyWithCIDImage = ""
                End If
            Else
                AppendHTMLBodyWithCIDImage = ""
            End If
        Else
            AppendHTMLBodyWithCIDImage = ""
        End If

        Exit Function
EH:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGlobal.AppendHTMLBodyWithCIDImage")
    End Function
    Public Function FixOrphanedImageLink(ByVal strHTMLBody As String, ByVal strSiteURL As String) As String
        Dim strModBody As String
        strModBody = Replace(strHTMLBody, "src=" & Chr(34) & "/", "src=" & Chr(34) & strSiteURL)
        strModBody = Replace(strModBody, "SRC=" & Chr(34) & "/", "SRC=" & Chr(34) & strSiteURL)
        FixOrphanedImageLink = strModBody
    End Function

    Public Function GetSiteURLLeftOfFirstSlash(ByVal strLocation As String) As String
        'This function will take a strLocation such as http://SERVERNAME/SUBSITE/Subsite/IF/ANY and 
        'return all that is to the left of the first ending slash

        Dim lngPosition As Integer
        Dim strTAMURLToRemove As String
        Dim bSSL As Boolean

        On Error Resume Next
        If InStr(LCase(strLocation), "https://") > 0 Then bSSL = True

        strTAMURLToRemove = Replace(LCase(strLocation), "http://", "")
        strTAMURLToRemove = Replace(LCase(strTAMURLToRemove), "https://", "")
        lngPosition = InStr(strTAMURLToRemove, "/")
        If lngPosition > 0 Then
            GetSiteURLLeftOfFirstSlash = Left(strTAMURLToRemove, lngPosition)
        Else
            GetSiteURLLeftOfFirstSlash = strTAMURLToRemove
        End If
        If bSSL Then
            GetSiteURLLeftOfFirstSlash = "https://" & GetSiteURLLeftOfFirstSlash
        Else
            GetSiteURLLeftOfFirstSlash = "http://" & GetSiteURLLeftOfFirstSlash
        End If
    End Function
    Public Function IsOffice365Site(ByVal strSiteURL As String) As Boolean
        IsOffice365Site = False
        ' A case-insensitive substring test for a fixed host name anywhere in the URL.
        If InStr(LCase(strSiteURL), "sharepoint.com") > 0 Then
            Return True
        End If
        Return IsOffice365Site
    End Function
    Public Function DownloadFileFromOffice365(ByVal targetSite As String, ByVal listName As String, ByVal ticketID As String, ByVal AttachmentName As String, _
                                              ByVal strDestinationFolderPath As String) As String
        On Error GoTo EH
        Dim outputFileName As String = ""
        Dim objDownloader As PeldeNor.Office365.DownloadFile
        Dim strSubSiteName As String
        ' This second handler replaces EH, so errors here never reach the global handler; a failed
        ' step is skipped and the empty output name is returned.
        On Error Resume Next
        ' Stored credentials are read only when no user name is already held, so a login entered
        ' earlier in the session is reused.
        If UserName = "" Then
            ReadCredential(targetSite)
        End If
        strSubSiteName = GetSubSiteName(targetSite)

        outputFileName = ""

        objDownloader = New PeldeNor.Office365.DownloadFile(targetSite, UserName, Password)
        ' Clearing discards any construction error; if construction failed, the object stays
        ' Nothing and the download call is skipped.
        Err.Clear()
        If Not objDownloader Is Nothing Then
            ' A ticket ID that does not convert to an integer makes this statement fail and be
            ' skipped, leaving the empty name; spaces in the list name are sent as %20.
            outputFileName = objDownloader.DownloadAttachedFileFromListItem(targetSite, strSubSiteName, _
                CInt(ticketID), AttachmentName, Replace(listName, " ", "%20"), strDestinationFolderPath)

        End If
        DownloadFileFromOffice365 = outputFileName
        Exit Function
EH:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.DownloadFileFromOffice365")
        Exit Function
    End Function

End Module
