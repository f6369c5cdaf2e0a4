''' <summary>
''' Helpers for file paths, file extensions, server display names, substring counting, and pulling
''' image URLs out of HTML. They work on 1-based positions with the VB runtime string functions.
''' Several of them set On Error Resume Next, so a failure gives back a partial or empty string
''' instead of raising. GetAllImagesUrlsFromHTML uses StringCountOccurrences to know how many img
''' tags to visit, and IsImageFile depends on GetExtensionNameWithoutDotFromFileName.
''' </summary>
Public Module mFileHandling
    Public Function fncGetFolderPath(ByVal strFilePath As String) As String
1:
2:
        On Error Resume Next
3:
        Dim i As Integer
        ' Walks backwards to the last backslash and keeps it: for "C:\a\b.txt" the loop stops at
        ' position 5, and Left returns "C:\a\".
        For i = Len(strFilePath) To 0 Step -1
4:
            If Mid(strFilePath, i, 1) = "\" Then
5:
                Exit For
6:
            End If
7:
        Next i
8:
        Err.Clear()
9:
        Return Left(strFilePath, i)
    End Function

    Public Function fncGetFileName(ByVal strLocation) As String
1:
        On Error Resume Next
2:
3:
        Dim intPos
        For intPos = Len(strLocation) To 1 Step -1
4:
            If Mid(strLocation, intPos, 1) = "\" Or Mid(strLocation, intPos, 1) = "/" Then
5:
                fncGetFileName = Mid(strLocation, intPos + 1)
6:
                Exit For
7:
            End If
8:
        Next intPos
9:
        Err.Clear()
    End Function

    Public Function IsImageFile(ByVal filename As String) As Boolean
        ' The extension is compared exactly as returned, with no lowercasing, against the three
        ' listed values.
        Select Case GetExtensionNameWithoutDotFromFileName(filename)
            Case "jpg", "png", "gif"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function GetExtensionNameWithoutDotFromFileName(ByVal strFileName As String) As String
1:
2:
3:
        On Error Resume Next
4:
        Dim lngDotPos As Long
        ' InStrRev finds the last dot. For "a.b.png" the dot is at 4 and the length is 7, so Right
        ' keeps 3 characters, "png". With no dot the position is 0 and the whole name comes back.
        lngDotPos = InStrRev(strFileName, ".")
5:
        GetExtensionNameWithoutDotFromFileName = Right(strFileName, Len(strFileName) - lngDotPos)
6:
        If Not (GetExtensionNameWithoutDotFromFileName = "") And Not (lngDotPos = 0) Then
            GetExtensionNameWithoutDotFromFileName = GetExtensionNameWithoutDotFromFileName
        End If
7:
        Err.Clear()
8:
        Return GetExtensionNameWithoutDotFromFileName
    End Function

    Public Function fncGetTempPath() As String
1:
        On Error GoTo subError
2:
        ' If the lookup fails, the global handler is called and the result stays Nothing.
        fncGetTempPath = My.Computer.FileSystem.SpecialDirectories.Temp
3:
        Exit Function
subError:
4:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileModule.TemporaryPath")
    End Function

    Public Function TrimServerDisplayName(ByVal strURL As String) As String

        Dim strDisplay As String
        strDisplay = LCase(strURL)
        strDisplay = Replace(strDisplay, "http://", "")
        strDisplay = Replace(strDisplay, "https://", "")
        TrimServerDisplayName = fncClearEndSlash(strDisplay)

    End Function

    '   **************************************************
    '       Returns the number of times a string
    '       occures within another string
    '
    '       strText     Source text to be searched
    '       strFind     Text to look for
    '       lngCompare  Type of comparison to use, same used in InStr
    '   **************************************************
    Public Function StringCountOccurrences(ByVal strText As String, _
     ByVal strFind As String, Optional ByVal lngCompare As CompareMethod _
     = vbBinaryCompare) As Long

        ' Empty text or an empty pattern returns 0 at once. InStr with an empty pattern returns
        ' the start position, so the loop would never end.
        If Len(strText) = 0 Then Exit Function
        If Len(strFind) = 0 Then Exit Function

        Dim lngCount As Long
        Dim lngPos As Long

        lngPos = 1

        Do
            lngPos = InStr(lngPos, strText, strFind, lngCompare)
            If lngPos > 0 Then
                lngCount = lngCount + 1
                ' Jumping past the whole match keeps matches from overlapping: "aaaa" searched for
                ' "aa" counts 2, not 3.
                lngPos = lngPos + Len(strFind)
            End If
        Loop Until lngPos = 0
        StringCountOccurrences = lngCount
    End Function

    Public Function GetAllImagesUrlsFromHTML(ByVal strBody As String) As String
1:
2:
3:
4:
5:
6:
7:
8:
9:
        Dim lngCount As Long, lngCountTemp As Long
        Dim posImg As Integer, posAttribute As Integer
        Dim strQuote As String
        Dim strText As String
        Dim posQuote As Integer
        Dim strOutput As String
        ' The search runs on a lowercased copy, so the URLs it returns are lowercase as well.
        strText = LCase(strBody)
10:
11:
        On Error GoTo subError
12:
        ' The number of "<img" occurrences sets how many passes the loop makes. Each pass finds
        ' the next tag starting from the previous position.
        lngCount = StringCountOccurrences(strText, "<img")
13:
        posImg = 1
14:
        On Error Resume Next
15:
        ' When there are no img tags the result is never assigned and stays Nothing.
        If lngCount > 0 Then
16:
            For lngCountTemp = 1 To lngCount
17:
                posImg = InStr(posImg, strText, "<img")
18:
                ' Double quotes are tried first; single quotes are used only when no src=" follows
                ' the tag start within the tag.
                posAttribute = InStr(posImg, strText, "src=""")
                ' A src=" that lies past the tag's first ">" belongs to a later tag, so it is
                ' dropped.
                If posAttribute > InStr(posImg, strText, ">") Then posAttribute = 0
19:
                strQuote = """"
20:
                If posAttribute = 0 Then
21:
                    posAttribute = InStr(posImg, strText, "src='")
                    If posAttribute > InStr(posImg, strText, ">") Then posAttribute = 0
22:
                    strQuote = "'"
23:
                End If
24:
                If posAttribute > 0 Then
25:
                    Dim posAttributeEnd As Integer
                    ' The first quote found from the attribute start is the one inside src=" or
                    ' src=', which opens the value. posQuote is the closing quote. For <img
                    ' src="/a.png"> the text between them is "/a.png".
                    posAttributeEnd = InStr(posAttribute, strText, strQuote)
26:
                    If posAttributeEnd > 0 Then
27:
                        posQuote = InStr(posAttributeEnd + 1, strText, strQuote)
28:
                        If posQuote > 0 Then
29:
                            Dim imgURL As String
                            imgURL = Mid(strText, posAttributeEnd + 1, posQuote - posAttributeEnd - 1)
30:
                            ' Only URLs containing "/siteassets/lists/" are kept. They are joined
                            ' with CRLF and have no trailing separator.
                            If InStr(LCase(imgURL), "/siteassets/lists/") > 0 Then
31:
                                If strOutput = "" Then
32:
                                    strOutput = imgURL
33:
                                Else
34:
                                    strOutput = strOutput & vbCrLf & imgURL
35:
                                End If
36:
                            End If
37:
                        End If
38:
                    End If
39:
                End If
40:
                ' Moving one past the current tag makes the next InStr find the following "<img"
                ' rather than the same one.
                posImg = posImg + 1
41:
            Next lngCountTemp
42:
            GetAllImagesUrlsFromHTML = strOutput
43:
        End If
44:
        Exit Function
subError:
45:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetAllImagesUrlsFromHTML")
    End Function

End Module
