''' <summary>
''' Keeps problem type and category pairs in dicList, keyed by the type text joined directly to the
''' category text, and converts them to and from other forms. These forms are a delimited string,
''' two-dimensional arrays, and an object read cell by cell through GetText and DataRowCnt. Every
''' loader skips a key that is already present, so the first copy of a pair is kept. FromString and
''' FromArray add to the current entries, while ToObject clears them first. Every output method
''' walks dicList.Values in dictionary order, and ToSingleArray and ToString2 reduce the pairs to
''' distinct types.
''' </summary>
Public Class cProblemTypes
    Public dicList As Dictionary(Of String, cProblemType)
    Public Sub New()
        dicList = New Dictionary(Of String, cProblemType)
    End Sub
    Public Sub FromString(StringToParse As String)

        Dim objProblemType As cProblemType
        Dim Attributes
        Dim varItem

        ' Missing array elements raise errors instead of stopping the loop; the Err.Number check
        ' below then drops only that entry.
        On Error Resume Next

        ' Entries are split on ":" and each entry on ";" into type and category, so "A;X:B;Y"
        ' gives the pairs (A,X) and (B,Y).
        varItem = Split(StringToParse, ":")
        For Each itm In varItem
            Attributes = Split(itm, ";")
            objProblemType = New cProblemType
            With objProblemType
                .ProblemType = DecodeValue(Trim(Attributes(0)))
                .ProblemCategory = DecodeValue(Trim(Attributes(1)))
            End With
            ' The key is type followed by category, so a repeated pair keeps the first one loaded.
            ' An entry whose category cannot be read (no ";", or empty text) is not added.
            If Err.Number = 0 And Not dicList.ContainsKey(objProblemType.ProblemType & objProblemType.ProblemCategory) Then
                dicList.Add(objProblemType.ProblemType & objProblemType.ProblemCategory, objProblemType)
            End If
            ' The error is cleared for each entry so that one bad entry does not cause every later
            ' entry to be dropped.
            Err.Clear()
        Next

        Err.Clear()
    End Sub
    Public Function ToStringText() As String
        Dim objProblemType As cProblemType
        Dim strData As String
        Dim strReturn As String = ""

        On Error GoTo ErrorHandler

        If dicList.Count > 0 Then
            For Each objProblemType In dicList.Values
                If Not objProblemType Is Nothing Then
                    With objProblemType
                        ' This builds the same layout FromString reads: encoded type, ";", encoded
                        ' category, with ":" placed only between entries, never at the start or
                        ' end.
                        strData = EncodeValue(Trim(.ProblemType)) & ";"
                        strData = strData & EncodeValue(Trim(.ProblemCategory))
                    End With

                    If Not strReturn = "" Then
                        strReturn = strReturn & ":" & strData
                    Else
                        strReturn = strData
                    End If
                End If
            Next
        End If

        ToStringText = strReturn

        objProblemType = Nothing
        Exit Function
ErrorHandler:
        ' Any error is passed to the shared handler, and the function then returns Nothing instead
        ' of a partial string.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Problems.ToString")
    End Function
    Public Function ToSingleArray()
        Dim objProblemType As cProblemType
        Dim intRowCounter As Integer
        Dim varReturn As Object
        Dim strProblemType As String

        Dim tmpDic As New Dictionary(Of String, String)

        On Error GoTo ErrorHandler

        ' There is one row per pair, but only one row per distinct trimmed type gets filled. For
        ' (A,X), (A,Y) and (B,Z), rows 0 and 1 hold A and B, and row 2 stays empty.
        ReDim varReturn(dicList.Count - 1, 0)

        For Each objProblemType In dicList.Values
            If Not objProblemType Is Nothing Then
                strProblemType = Trim(objProblemType.ProblemType)

                ' tmpDic only records which types have already been written, so each type keeps
                ' the position where it first appears.
                If Not tmpDic.ContainsKey(strProblemType) Then
                    tmpDic.Add(strProblemType, strProblemType)
                    varReturn(intRowCounter, 0) = strProblemType
                    intRowCounter += 1
                End If
            End If
        Next

        ToSingleArray = varReturn

        objProblemType = Nothing
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Problems.ToSingleArray")
    End Function
    Public Function ToArray()

        On Error GoTo ErrorHandler

        Dim objProblemType As cProblemType
        Dim intRowCounter As Integer
        Dim varReturn As Object

        ' Column 0 holds the trimmed type and column 1 the trimmed category, which is the shape
        ' FromArray reads.
        ReDim varReturn(dicList.Count - 1, 1)

        For Each objProblemType In dicList.Values
            If Not objProblemType Is Nothing Then
                varReturn(intRowCounter, 0) = Trim(objProblemType.ProblemType)
                varReturn(intRowCounter, 1) = Trim(objProblemType.ProblemCategory)
                intRowCounter += 1
            End If
        Next

        ToArray = varReturn

        objProblemType = Nothing
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Problems.GetArray")
    End Function
    Public Sub FromArray(varArray As Object)
        On Error GoTo ErrorHandler

        Dim objProblemType As cProblemType
        Dim intRowCounter As Integer
        Dim strProblemType, strProblemCategory As String

        ' UBound with no dimension argument gives the last row index. Values are trimmed before
        ' the key is built, so " A" and "A" count as the same pair.
        For intRowCounter = 0 To UBound(varArray)
            strProblemType = Trim(varArray(intRowCounter, 0))
            strProblemCategory = Trim(varArray(intRowCounter, 1))
            ' Only an empty type skips a row here; an empty category is accepted, unlike in
            ' ToObject.
            If Not strProblemType = "" Then
                If Not dicList.ContainsKey(strProblemType & strProblemCategory) Then
                    objProblemType = New cProblemType
                    With objProblemType
                        .ProblemType = strProblemType
                        .ProblemCategory = strProblemCategory
                    End With
                    dicList.Add(strProblemType & strProblemCategory, objProblemType)
                End If
            End If
        Next

        objProblemType = Nothing
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Problems.SetArray")
    End Sub
    Public Sub ToObject(fps As Object)
        On Error GoTo ErrorHandler

        Dim strData As String
        Dim objProblemType As cProblemType
        Dim varData As Object

        ' Existing entries are discarded, so after this call the list matches the rows read and
        ' nothing else.
        dicList = New Dictionary(Of String, cProblemType)
        ' Rows start at 1, and the loop reads one row past DataRowCnt; that extra row is normally
        ' blank and is then rejected by the emptiness check.
        For intRowCounter As Long = 1 To fps.DataRowCnt + 1
            ' varData is reset before each GetText so a cell that yields nothing cannot carry over
            ' the previous cell's value.
            varData = Nothing
            objProblemType = New cProblemType
            fps.GetText(1, intRowCounter, varData)
            With objProblemType
                .ProblemType = Trim(fncNZ(varData, VariantType.String))
            End With
            varData = Nothing
            fps.GetText(2, intRowCounter, varData)
            With objProblemType
                .ProblemCategory = Trim(fncNZ(varData, VariantType.String))
            End With
            ' Both the type and the category must be non-empty after trimming for the row to be
            ' kept.
            If Not objProblemType.ProblemCategory = "" And Not objProblemType.ProblemType = "" Then

                strData = objProblemType.ProblemType & objProblemType.ProblemCategory
                If Not dicList.ContainsKey(strData) Then
                    dicList.Add(strData, objProblemType)
                End If
            End If
        Next

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ProblemTypes.ToObject")
    End Sub
    Public Function ToString2(Optional strSeparator As String = vbCrLf) As String
        Dim objProblemType As cProblemType
        Dim IncludedTypes As cSingleList
        Dim varReturn As Object
        Dim strReturn As String = ""
        Dim strType As String = ""

        On Error GoTo ErrorHandler

        IncludedTypes = New cSingleList

        If dicList.Count > 0 Then
            ReDim varReturn(dicList.Count - 1)
        Else
            ReDim varReturn(0)
        End If

        For Each objProblemType In dicList.Values
            If Not objProblemType Is Nothing Then
                With objProblemType
                    strType = .ProblemType
                End With
                ' Types are not trimmed here, unlike ToSingleArray. For (A,X), (A,Y) and (B,Z)
                ' with ", " as the separator, the result is "A, B".
                If Not IncludedTypes.dicList.ContainsKey(strType) Then
                    'Group problem types (problem categories not included)
                    IncludedTypes.dicList.Add(strType, strType)
                    If Not strReturn = "" Then
                        strReturn = strReturn & strSeparator & strType
                    Else
                        strReturn = strType
                    End If
                End If
            End If
        Next

        ToString2 = strReturn

        objProblemType = Nothing
        IncludedTypes = Nothing

        Exit Function
ErrorHandler:
        ' On error the function returns Nothing after reporting, not the partly built list.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ProblemTypes.ToString2")
    End Function
End Class
