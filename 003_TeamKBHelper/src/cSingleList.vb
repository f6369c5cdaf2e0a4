''' <summary>
''' Keeps a set of distinct, trimmed strings in dicList, each stored as both key and value, and
''' converts that set to and from several forms. FromString and ToStringText form one round trip
''' over ':'-joined encoded text. FromArray reads back the one-column grid that ToArray builds, and
''' ToObject loads column 1 of a grid control. FromArray and ToObject replace the contents, while
''' FromString adds to them. Every routine sends errors to subGlobalErrorHandler and then returns,
''' so a function that fails gives Nothing.
''' </summary>
Public Class cSingleList
    Public dicList As New Dictionary(Of String, String)
    Public ListName As String

    ''' <summary>
    ''' Splits on ":", decoding and trimming each part. Adds to the current entries without clearing
    ''' them, and skips parts that are empty or only spaces, and duplicates.
    ''' </summary>
    Public Sub FromString(strLists As String)
        Dim strPath As String = ""
        On Error GoTo L0
        Dim arrPaths, objPath
        If strLists <> "" Then
            arrPaths = Split(strLists, ":")
            For Each objPath In arrPaths
                ' Emptiness is tested on the raw part before decoding; the decoded, trimmed text
                ' then becomes both key and value.
                If Trim(objPath) <> "" Then
                    strPath = Trim(DecodeValue(objPath))
                    If Not dicList.ContainsKey(strPath) Then dicList.Add(strPath, strPath)
                End If
            Next
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.SetString")
    End Sub

    Public Function ToStringText() As String
        On Error GoTo L0
        Dim intCnt As Integer, objPath As String
        Dim strUserPathsTXT As String, strRetTxt As String
        Dim arrUserFolders As Object
        ' With no entries the array still gets one empty slot, so Join returns empty text, which
        ' FromString ignores on the way back.
        If dicList.Count > 0 Then
            ReDim arrUserFolders(dicList.Count - 1)
        Else
            ReDim arrUserFolders(0)
        End If

        For Each objPath In dicList.Values
            ' Each value is encoded before joining so that FromString can split on ':' and restore
            ' it with DecodeValue.
            arrUserFolders(intCnt) = EncodeValue(Trim(objPath))
            intCnt = intCnt + 1
        Next
        strUserPathsTXT = Join(arrUserFolders, ":")
        strRetTxt = Trim(strUserPathsTXT)
        ToStringText = strRetTxt
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetString")
    End Function

    Public Function ToArray()
        On Error GoTo L0
        Dim arrList(,) As Object, strRec As String, intCnt As Integer
        ' One row per entry in a single column. Entries skipped as empty leave their trailing rows
        ' as Nothing.
        ReDim arrList(dicList.Count - 1, 0)
        For Each strRec In dicList.Values
            If strRec <> "" Then
                arrList(intCnt, 0) = Trim(strRec)
                intCnt = intCnt + 1
            End If
        Next
        ToArray = arrList
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetArray")
    End Function

    Public Sub FromArray(ArrayToSplit As Object)
        On Error GoTo L0
        dicList = New Dictionary(Of String, String)
        Dim objRec As Object
        ' For Each visits every element whatever the array's rank, so both a flat list and
        ' ToArray's N-by-1 grid load; blank elements are skipped.
        For Each objRec In ArrayToSplit
            If Trim(objRec) <> "" Then
                If Not dicList.ContainsKey(Trim(objRec)) Then dicList.Add(Trim(objRec), Trim(objRec))
            End If
        Next
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.SetArray")
    End Sub

    Public Sub ToObject(fps)
        On Error GoTo L0
        dicList = New Dictionary(Of String, String)
        Dim strElement As String
        Dim objAny
        ' Reads rows 1 through DataRowCnt + 1, one row past the count, where a blank cell adds
        ' nothing. objAny is reset each pass so that a previous cell's value is not carried over.
        For intCnt As Long = 1 To fps.DataRowCnt + 1
            objAny = Nothing
            Call fps.GetText(1, intCnt, objAny)
            strElement = Trim(fncNZ(objAny, vbString))
            If strElement <> "" Then
                If Not dicList.ContainsKey(strElement) Then dicList.Add(strElement, strElement)
            End If
        Next
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.ToObject")
    End Sub

    Public Function ToStringTab() As String
        On Error GoTo L0
        Dim intCnt As Integer, objPath
        Dim strUserPathsTXT As String, strRetTxt As String
        Dim arrUserFolders As Object
        If dicList.Count > 0 Then
            ReDim arrUserFolders(dicList.Count - 1)
        Else
            ReDim arrUserFolders(0)
        End If

        For Each objPath In dicList.Values
            ' The array was sized for all entries, so each skipped blank leaves an empty slot that
            ' Join turns into an extra trailing tab.
            If Trim(objPath) <> "" Then
                arrUserFolders(intCnt) = Trim(objPath)
                intCnt = intCnt + 1
            End If
        Next
        strUserPathsTXT = Join(arrUserFolders, vbTab)
        ' Trim strips spaces only, not tabs. The appended tab and space match the ending of
        ' cSharePointFields.ToDropDownList; for example, A and B give 'A', tab, 'B', tab, space.
        strRetTxt = Trim(strUserPathsTXT) & vbTab & " "
        ToStringTab = strRetTxt
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetString")
    End Function

    ''' <summary>
    ''' Joins the trimmed values unencoded with strSeparator, CRLF by default. Trimming the whole
    ''' result strips spaces only at its two ends.
    ''' </summary>
    Public Function ToString2(Optional ByVal strSeparator As String = vbCrLf) As String
        On Error GoTo L0
        Dim intCnt As Integer, objPath As String
        Dim strUserPathsTXT As String, strRetTxt As String
        Dim arrUserFolders As Object
        If dicList.Count > 0 Then
            ReDim arrUserFolders(dicList.Count - 1)
        Else
            ReDim arrUserFolders(0)
        End If

        For Each objPath In dicList.Values
            arrUserFolders(intCnt) = Trim(objPath)
            intCnt = intCnt + 1
        Next
        strUserPathsTXT = Join(arrUserFolders, strSeparator)
        strRetTxt = Trim(strUserPathsTXT)
        ToString2 = strRetTxt
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SingleList.GetString")
    End Function
End Class
