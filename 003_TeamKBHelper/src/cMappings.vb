''' <summary>
''' Holds field mappings keyed by Outlook field name, looks them up in either direction, and
''' round-trips them through a delimited string. In that string, records are joined by colons, and
''' each record is an encoded Outlook name and SharePoint name split by a semicolon. FromString
''' rebuilds the list from what ToStringText writes.
''' </summary>
Public Class cMappings
    Public dicList As New Dictionary(Of String, cMapping)

    ''' <summary>
    ''' Returns an empty string for an unmapped Outlook field.
    ''' </summary>
    Public Function GetSharePointField(ByVal strOutlookField As String) As String
        On Error GoTo L0

        Dim objMapping As cMapping
        If dicList.ContainsKey(strOutlookField) Then
            objMapping = dicList.Item(strOutlookField)
            GetSharePointField = objMapping.SharePointField
        Else
            GetSharePointField = ""
        End If

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Mappings.GetSharePointField")
    End Function

    ''' <summary>
    ''' Returns the Outlook field of the first mapping for that column. ID, Created, Modified and
    ''' Author map to themselves when no mapping matches, but only if the list has at least one
    ''' mapping; an empty list or an unknown name returns Nothing.
    ''' </summary>
    Public Function GetOutlookField(ByVal strSharePointField As String) As String
        On Error GoTo L0
        Dim objMapping As cMapping
        For Each objMapping In dicList.Values
            If objMapping.SharePointField = strSharePointField Then
                GetOutlookField = objMapping.OutlookField
                Exit For
            Else
                Select Case strSharePointField
                    Case "ID"
                        GetOutlookField = "ID"
                    Case "Created"
                        GetOutlookField = "Created"
                    Case "Modified"
                        GetOutlookField = "Modified"
                    Case "Author"
                        GetOutlookField = "Author"
                End Select
            End If
        Next
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Mappings.GetOutlookField")
    End Function

    Public Function ToStringText() As String
        On Error GoTo L0
        Dim objMapping As cMapping
        Dim sRecord As String = ""
        Dim StrDataAll As String = ""
        If dicList.Count > 0 Then
            For Each objMapping In dicList.Values
                If Not objMapping Is Nothing Then
                    With objMapping
                        'Outlook Field Name
                        sRecord = EncodeValue(.OutlookField) & ";"
                        'SharePoint Field Name
                        sRecord = sRecord & EncodeValue(.SharePointField)
                    End With
                    ' Colons go only between records, so a single mapping produces no separator.
                    If StrDataAll <> "" Then
                        StrDataAll = StrDataAll & ":" & sRecord
                    Else
                        StrDataAll = sRecord
                    End If
                End If
            Next
        End If
        ToStringText = StrDataAll
        objMapping = Nothing
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Mappings.ToStringText")
    End Function

    ''' <summary>
    ''' Replaces the whole list first, so blank input leaves it empty. A repeated Outlook name keeps
    ''' its first mapping. A record without a semicolon raises an error that keeps the records read
    ''' so far, and the handler reports the input string.
    ''' </summary>
    Public Sub FromString(ByVal strFieldMappings As String)
        On Error GoTo L0
        Dim lngCounter As Long
        Dim objMapping As cMapping
        Dim objRecord
        Dim objCustomRecord
        dicList = New Dictionary(Of String, cMapping)

        If Trim(strFieldMappings) = "" Then Exit Sub

        objCustomRecord = Split(strFieldMappings, ":")
        lngCounter = 0

        For Each objRecord In objCustomRecord
            lngCounter = lngCounter + 1
            objRecord = Split(objRecord, ";")
            objMapping = New cMapping
            With objMapping
                .OutlookField = DecodeValue(objRecord(0))
                .SharePointField = DecodeValue(objRecord(1))
            End With
            If Not dicList.ContainsKey(objMapping.OutlookField) Then
                dicList.Add(objMapping.OutlookField, objMapping)
            End If
        Next
        objMapping = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description & vbCrLf & "Count=" & strFieldMappings, Err.Number, Erl, "Mappings.FromSP")
    End Sub
End Class
