' Publishes one Outlook item as a new SharePoint knowledge-base item, and maps Outlook field names
' to display captions. The namespace is made ready first, then the item is fetched by EntryID and
' StoreID. cKBData reads the item and exports it, and the ID it returns drives a message and,
' optionally, opening the new item in a browser. It relies on shared globals for the namespace,
' the client settings and the selected list.
Imports Microsoft.Office.Interop

Public Module mKB
#Region "Create/Update one/selected stickies into SharePoint"
    Public Function CreateKBToSharePoint(ByVal StoreID As String, ByVal EntryID As String, Optional ByVal strCategory As String = "", Optional ByVal strType As String = "") As Boolean

1:
        On Error GoTo subError
2:
        Dim strExportedID As String
        Dim objKBData As cKBData
        Dim objSticky As Object
3:
4:
5:
        If ounCurrNameSpace Is Nothing Then
6:
            ' If the namespace is still Nothing after this call, the function returns False
            ' without trying the lookup.
            subGetRootCurrent(Outlook.OlDefaultFolders.olFolderCalendar)
7:
        End If
8:
        If ounCurrNameSpace IsNot Nothing Then
9:
            ' The lookup skips an error instead of jumping to subError: a bad or stale ID
            ' leaves objSticky as Nothing.
            On Error Resume Next
10:
            objSticky = ounCurrNameSpace.GetItemFromID(EntryID, StoreID)
11:
            Err.Clear()
            On Error GoTo subError
12:
            If objSticky IsNot Nothing Then
13:
                objKBData = New cKBData
14:
                If objKBData.GetKBFromOutlookItem(objSticky, strCategory, strType) Then
15:
                    strExportedID = objKBData.ToSharePoint("New")
16:
                    ' An empty ID means the export did not produce an item, and the result stays
                    ' False.
                    If strExportedID <> "" Then
17:
                        CreateKBToSharePoint = True
18:
                        Dim lngKBCreated As Long
                        ' The ID is prefixed with "9500" before conversion, so ID "42" becomes
                        ' 950042. A non-numeric ID makes CLng fail and jumps to subError, with the
                        ' result already True.
                        lngKBCreated = CLng("9500" & strExportedID)
19:
                        subSendMessage(lngKBCreated)

116:
                        Dim blnOpenItemInBrowser As Boolean = False
117:
                        blnOpenItemInBrowser = (objClientSettings.OpenPublishedItemInWebBrowser <> 0)
                        If blnOpenItemInBrowser Then
                            Dim strSPLocation As String

                            ' For a list named "Team KB" the spaces become %20, so the address can
                            ' be passed to Process.Start.
                            strSPLocation = objSelectedConfigureList.ListSiteURL + "/Lists/" + objSelectedConfigureList.ListName + "/DispForm.aspx?ID=" + strExportedID
                            strSPLocation = Replace(strSPLocation, " ", "%20")
                            ' As for the Client's NewForm page, a browser that cannot start is passed
                            ' over: the item is published.
                            On Error Resume Next
                            System.Diagnostics.Process.Start(strSPLocation)
                        End If
20:
                    End If
21:
                End If
22:
            End If
23:
        End If
24:
        ' Reached on every path that does not error; the result keeps its default of False unless
        ' the export succeeded.
        objSticky = Nothing
25:
        objKBData = Nothing
26:
        Exit Function
subError:
27:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "CreateUpdateKBToSharePoint")
    End Function
#End Region

    Public Function GetOutlookKBFieldCaption(ByVal strFieldName As String) As String
1:
        On Error GoTo subError
2:
        Dim strBack As String = ""
3:
        ' Matches field names exactly; any other name is returned unchanged as its own caption.
        Select Case strFieldName
            Case "Subject"
4:
                strBack = "KB Subject"
5:
            Case "HTMLBody"
6:
                strBack = "KB Solution"
7:
            Case "ProblemCategory"
8:
                strBack = "Problem Category"
9:
            Case "ProblemType"
10:
                strBack = "Problem Type"
11:
            Case Else
12:
                strBack = strFieldName
13:
        End Select
14:
        GetOutlookKBFieldCaption = strBack
15:
        Exit Function
subError:
16:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "KB.GetOutlookKBFieldCaption")
    End Function
End Module
