' Holds a table of SharePoint field definitions keyed by internal Name and converts it between XML
' attributes, a three-column grid, ':'- and ';'-delimited text, and tab-separated dropdown text.
' cSharePointField is one field, filled from an XML node's attributes by FromXML.
' cSharePointFields keeps fields in dicList and looks them up by Name or Caption. ToArray and
' FromArray round-trip the grid, and ToStringText and FromString round-trip the text, but only
' Name, Caption and FieldType survive these conversions.
Imports System.Xml

Public Class cSharePointField
    Public Name As String
    Public Caption As String
    Public bReadOnly As Boolean
    Public FieldType As String
    Public ColName As String
    Public Merge As Boolean
    Public Alternatives 'for datatype = choice
    Public Hidden As Boolean
    Public Sealed As Boolean
    'READONLY="FALSE" DISPLAYNAME="Title" TYPE="Text" ID="{fa564e0f-0c70-4ab9-b863-0177e6ddd247}" NAME="Title" SEALED="TRUE" COLNAME="tp_Title" SOURCEID="http://schemas.microsoft.com/sharepoint/v3" COLTYPE="nvarchar"

    Public Sub FromXML(objXML As XmlNode)
        On Error GoTo L0
        Dim objAttribute As XmlAttribute
        ' Attribute names are matched case-insensitively through UCase, and names not listed, such
        ' as COLNAME or SOURCEID, are ignored.
        For Each objAttribute In objXML.Attributes
            Select Case UCase(objAttribute.Name)
                Case "READONLY"
                    ' The attribute text is converted to Boolean, so 'TRUE' and 'FALSE' work in
                    ' any letter case; text that is neither Boolean nor numeric raises an error
                    ' and jumps to L0.
                    bReadOnly = objAttribute.Value
                Case "DISPLAYNAME"
                    Caption = objAttribute.Value
                Case "TYPE"
                    FieldType = objAttribute.Value
                Case "ID"
                    ' ColName receives the ID attribute, not the COLNAME attribute.
                    ColName = objAttribute.Value
                Case "NAME"
                    Name = objAttribute.Value
                Case "HIDDEN"
                    Hidden = objAttribute.Value
                Case "SEALED"
                    Sealed = objAttribute.Value
                Case Else

            End Select
        Next
        Exit Sub
' The handler does nothing, so a conversion error ends the loop and keeps the attributes read
' before it.
L0:

    End Sub
End Class
Public Class cSharePointFields
    ''' <summary>
    ''' Keyed by each field's Name; FromArray and FromString keep the first field for a given Name.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cSharePointField)

    Public Function ToArray()
        On Error GoTo L0
        Dim intRecCnt As Integer
        Dim arrFields(,) As Object, objField As cSharePointField

        ' One row per field with Caption, FieldType and Name in columns 0, 1 and 2, the layout
        ' FromArray reads back. Rows reserved for Nothing entries stay empty at the end.
        ReDim arrFields(dicList.Count - 1, 2)
        For Each objField In dicList.Values
            If Not (objField Is Nothing) Then
                arrFields(intRecCnt, 0) = objField.Caption
                arrFields(intRecCnt, 1) = objField.FieldType
                arrFields(intRecCnt, 2) = objField.Name
                intRecCnt = intRecCnt + 1
            End If
        Next
        ToArray = arrFields
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSPFields.ToArray")
    End Function

    Public Sub FromArray(varArray)
        On Error GoTo L0
        Dim intCnt As Integer
        Dim strSPColName As String
        Dim objFieldsItem As cSharePointField
        dicList = New Dictionary(Of String, cSharePointField) 'Reset
        ' UBound with no rank argument gives the first dimension's upper bound, so each row is
        ' read once. Rows whose Name in column 2 is empty are skipped.
        For intCnt = 0 To UBound(varArray)
            strSPColName = varArray(intCnt, 2)
            If strSPColName <> "" Then
                If Not dicList.ContainsKey(strSPColName) Then
                    objFieldsItem = New cSharePointField
                    With objFieldsItem
                        .Name = strSPColName
                        .Caption = varArray(intCnt, 0)
                        .FieldType = varArray(intCnt, 1)
                        If Not dicList.ContainsKey(strSPColName) Then dicList.Add(strSPColName, objFieldsItem)
                    End With
                End If
            End If
        Next
        objFieldsItem = Nothing
        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSPFields.SetArray")
    End Sub


    Public Function ToStringText() As String
        Dim strFieldsString As String = ""
        On Error GoTo L0
        Dim objSPField As cSharePointField
        Dim strOneField As String

        If dicList.Count > 0 Then
            For Each objSPField In dicList.Values
                If Not (objSPField Is Nothing) Then
                    With objSPField
                        ' Each field becomes Name;Caption;FieldType with every part encoded, and
                        ' fields are joined by ':', the layout FromString splits. Two fields give
                        ' the form 'n1;c1;t1:n2;c2;t2'.
                        strOneField = EncodeValue(.Name) & ";"
                        strOneField = strOneField & EncodeValue(.Caption) & ";"
                        strOneField = strOneField & EncodeValue(.FieldType)
                    End With
                    If strFieldsString <> "" Then
                        strFieldsString = strFieldsString & ":" & strOneField
                    Else
                        strFieldsString = strOneField
                    End If
                End If
            Next
        End If
        ' No fields, or only Nothing entries, give empty text.
        ToStringText = strFieldsString
        objSPField = Nothing
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSPFields.ToStringText")
    End Function

    ''' <summary>
    ''' Returns True only when the first field whose Name equals strFieldName has FieldType NOTE in
    ''' any letter case. With no such field the result stays False.
    ''' </summary>
    Public Function GetDataType(strFieldName) As Boolean
        Dim objSPField As cSharePointField
        Dim strSPFildName As String = ""
        On Error GoTo L0
        If dicList.Count > 0 Then
            For Each objSPField In dicList.Values
                On Error GoTo L0
                If Not (objSPField Is Nothing) Then
                    If objSPField.Name = strFieldName Then
                        If UCase(objSPField.FieldType) = "NOTE" Then
                            GetDataType = True
                        Else
                            GetDataType = False
                        End If
                        Exit For
                    End If
                End If
            Next
        End If
        objSPField = Nothing
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSPFields.GetDataType")
    End Function


    ''' <summary>
    ''' Returns the Name of the first field, in enumeration order, whose Caption equals strCaption,
    ''' or Nothing when none does.
    ''' </summary>
    Public Function GetSharePointFieldName(strCaption As String) As String
        Dim objSPField As cSharePointField
        Dim strSPFildName As String = ""
        On Error GoTo L0
        If dicList.Count > 0 Then
            For Each objSPField In dicList.Values
                On Error GoTo L0
                If Not (objSPField Is Nothing) Then
                    If objSPField.Caption = strCaption Then
                        GetSharePointFieldName = objSPField.Name
                        Exit For
                    End If
                End If
            Next
        End If
        objSPField = Nothing
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSPFields.GetSharePointFieldName")
    End Function

    ''' <summary>
    ''' Collects, tab-separated, the captions of fields whose FieldType matches, ignoring case, the
    ''' type GetEquivalentSharePointDataType gives for strOutlookDataType. An empty mapped type
    ''' matches nothing.
    ''' </summary>
    Public Function ToDropDownList(strOutlookDataType As String, Optional ByVal strTimeSheetField As String = "") As String
        Dim objSPField As cSharePointField
        Dim strRet As String = ""
        Dim strSPDataType As String = ""
        Dim blAllowList As Boolean = False
        On Error GoTo L0
        If dicList.Count > 0 Then
            For Each objSPField In dicList.Values
                If Not (objSPField Is Nothing) Then
                    strSPDataType = GetEquivalentSharePointDataType(strOutlookDataType)
                    If strSPDataType <> "" And UCase(strSPDataType) = UCase(objSPField.FieldType) Then 'Same data type
                        With objSPField
                            If strRet = "" Then
                                strRet = .Caption
                            Else
                                strRet = strRet & vbTab & .Caption
                            End If
                        End With
                    End If
                End If
            Next
            ' When there is at least one field, CONST_NEW_FIELD leads and a tab and space end the
            ' text, so no matches give CONST_NEW_FIELD, two tabs and a space. An empty dictionary
            ' gives empty text.
            strRet = CONST_NEW_FIELD & vbTab & strRet & vbTab & " "
        End If
        ToDropDownList = strRet
        objSPField = Nothing
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSPFields.ToDropDownList")
    End Function

    ''' <summary>
    ''' Adds to the existing entries without clearing them, and the first entry with a given Name
    ''' wins. Empty text, which ToStringText gives for no fields, adds nothing. Every ":" segment
    ''' needs at least three ";" parts. Otherwise the index error stops parsing, and the segments
    ''' already read stay added.
    ''' </summary>
    Public Sub FromString(StringToParse As String)
        On Error GoTo L0
        Dim objSPField As cSharePointField
        Dim strArray, strBatch, strCells
        If StringToParse = "" Then Exit Sub
        strArray = Split(StringToParse, ":")
        For Each strBatch In strArray
            strCells = Split(strBatch, ";")
            ' A new object for each segment keeps fields already added from being changed through
            ' a shared reference.
            objSPField = New cSharePointField
            With objSPField
                .Name = DecodeValue(strCells(0))
                .Caption = DecodeValue(strCells(1))
                .FieldType = DecodeValue(strCells(2))
            End With
            If Not dicList.ContainsKey(objSPField.Name) Then dicList.Add(objSPField.Name, objSPField)
        Next
        objSPField = Nothing
        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSPFields.SetString")
    End Sub
End Class
