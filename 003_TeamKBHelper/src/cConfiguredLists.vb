' Keeps two kinds of saved configuration in memory as dictionaries that round-trip through
' delimited strings: configured lists keyed by site URL and list name, and general name/value
' settings. Each FromString splits a saved string into records and then into fields, decoding each
' field with DecodeValue. The matching ToString method encodes each field with EncodeValue and
' joins the fields back in the same order. Each configured list's field text is parsed into a
' cMappings object when read and rebuilt from it when written. Errors go to subGlobalErrorHandler
' with a label for the method, except one error code that GetValue skips past.
#Region "List Configuration Classes"

Public Class cConfiguredLists
    ''' <summary>
    ''' Keyed by GetKeyName(site URL, list name); when FromString meets a duplicate key, the first
    ''' entry is kept.
    ''' </summary>
    Public DicList As New System.Collections.Generic.Dictionary(Of String, cConfiguredList)

    ''' <summary>
    ''' Adds one row per list, with the name as text, the "list" image key and the site URL as a
    ''' subitem. Tag holds the same key DicList uses, so a selected row can be looked up again in
    ''' the dictionary.
    ''' </summary>
    Public Sub ToListView(ByRef lv As System.Windows.Forms.ListView)
        Dim objItem As cConfiguredList
        Dim curLI As System.Windows.Forms.ListViewItem

        On Error GoTo L0

        lv.Items.Clear()
        If DicList.Count = 0 Then Exit Sub

        For Each objItem In DicList.Values
            curLI = lv.Items.Add(objItem.ListName, "list")
            curLI.SubItems.Add(objItem.ListSiteURL)
            curLI.Tag = GetKeyName(objItem.ListSiteURL, objItem.ListName)
        Next
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ConfiguredLists.ToListView")
    End Sub

    ''' <summary>
    ''' Adds to DicList without clearing it, so parsing twice merges the entries; a key that already
    ''' exists is not replaced.
    ''' </summary>
    Public Sub FromString(ByVal StringToParse As String)
        Dim arrParts As Object
        Dim objItem As cConfiguredList
        Dim strKey As String
        Dim strValue As Object

        On Error GoTo L0

        ' Records are split on "#SEP#" and fields on "|". A record with fewer than four fields
        ' fails at its missing index and jumps to the handler, so the remaining records are not
        ' read.
        arrParts = Split(StringToParse, "#SEP#")

        For Each strValue In arrParts

            ' Expected format of the fields string is...
            '   Site | List | guid | Fields 
            '   0      1      2      3
            Dim objParts As Object = Split(strValue, "|")

            objItem = New cConfiguredList
            With objItem
                .ListSiteURL = DecodeValue(objParts(0))
                .ListName = DecodeValue(objParts(1))
                .ListGUID = DecodeValue(objParts(2))
                .strFields = DecodeValue(objParts(3))
                ' Built from the decoded values, so it matches the Tag that ToListView sets.
                strKey = GetKeyName(.ListSiteURL, .ListName)
                ' strFields is parsed into Mappings here, and ToStringValues regenerates strFields
                ' from Mappings, so field changes must be made through Mappings to be saved.
                .Mappings = New cMappings
                .Mappings.FromString(.strFields)
            End With

            If Not DicList.ContainsKey(strKey) Then
                DicList.Add(strKey, objItem)
            End If
        Next
        objItem = Nothing
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ConfiguredLists.SetString")
    End Sub

    Public Overloads Function ToStringValues() As String
        Dim objItem As cConfiguredList
        Dim strTmp As String = ""
        Dim strResults As String = ""
        On Error GoTo L0

        If DicList.Count > 0 Then
            For Each objItem In DicList.Values
                If Not objItem Is Nothing Then
                    With objItem
                        ' strFields is overwritten from the current mappings before each record is
                        ' written.
                        .strFields = .Mappings.ToStringText


                        strTmp = EncodeValue(.ListSiteURL) & "|"
                        strTmp = strTmp & EncodeValue(.ListName) & "|"
                        strTmp = strTmp & EncodeValue(.ListGUID) & "|"
                        strTmp = strTmp & EncodeValue(.strFields)
                        ' The separator is placed only between records. Two lists give
                        ' "a|b|c|d#SEP#e|f|g|h" with each field encoded, one list gives no
                        ' "#SEP#", and an empty dictionary gives "".
                        If strResults <> "" Then
                            strResults = strResults & "#SEP#" & strTmp
                        Else
                            strResults = strTmp
                        End If
                    End With
                End If
            Next
        End If
        ToStringValues = strResults
        objItem = Nothing
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ConfiguredLists.ToString")
    End Function

    Public Sub New()

    End Sub

End Class

Public Class cConfiguredList
    Public ListSiteURL As String
    Public ListName As String
    Public ListGUID As String
    Public strFields As String
    Public Mappings As cMappings
    ''' <summary>
    ''' Not written by ToStringValues or read by FromString, so it does not survive a save and
    ''' reload.
    ''' </summary>
    Public strFolderPath As String

End Class

Public Class cField
    Public sName As String
    Public sURL As String
    Public GUID As String
End Class

#End Region

#Region "General Settings"

Public Class cGeneralSettings
    ''' <summary>
    ''' Keyed by property name using the default comparer for Dictionary(Of String), so "Name" and
    ''' "name" are separate settings.
    ''' </summary>
    Public dicList As New System.Collections.Generic.Dictionary(Of String, cGeneralSetting)


    Public Sub SetValue(PropName As String, strValue As String)
        Dim objItem As cGeneralSetting

        On Error GoTo L0

        ' An existing entry is updated in place and a new one is added. Errors in the update
        ' branch are skipped because of On Error Resume Next.
        If dicList.ContainsKey(PropName) Then
            On Error Resume Next
            objItem = dicList.Item(PropName)
            objItem.strPropValue = strValue
        Else
            objItem = New cGeneralSetting
            objItem.strPropName = PropName
            objItem.strPropValue = strValue
            dicList.Add(PropName, objItem)
        End If
        Err.Clear()
        objItem = Nothing
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cGeneralSettings.SetValue")
    End Sub

    ''' <summary>
    ''' A missing key gives the default for the requested type: an unset Date, "", False or 0, and
    ''' Nothing for any other type.
    ''' </summary>
    Public Function GetValue(PropName As String, Optional intDataType As VariantType = vbString) As Object
        Dim objItem As cGeneralSetting
        Dim objResult As Object
        Dim dtEmptyDate As Date

        On Error GoTo L0

        If dicList.ContainsKey(PropName) Then
            ' Resume Next stays active through the Select, so a failed conversion leaves objResult
            ' as Nothing. For example, "70000" passes IsNumeric, but CInt overflows and the result
            ' is Nothing rather than 0. An unparsable Date also gives Nothing.
            On Error Resume Next
            objItem = dicList.Item(PropName)
            Err.Clear()
            If Not objItem Is Nothing Then
                Select Case intDataType
                    Case VariantType.String
                        objResult = CStr(objItem.strPropValue)
                    Case VariantType.Boolean
                        Dim objValue As Object
                        objValue = objItem.strPropValue
                        On Error Resume Next
                        ' Set first, so a value CBool cannot convert yields False.
                        objResult = False
                        objResult = CBool(objValue)
                        Err.Clear()
                    Case VariantType.Integer
                        Dim objValue As Object
                        objValue = objItem.strPropValue
                        If IsNumeric(objValue) Then
                            objResult = CInt(objValue)
                        Else
                            objResult = 0
                        End If
                    Case VariantType.Long
                        Dim objValue As Object
                        objValue = objItem.strPropValue
                        If IsNumeric(objValue) Then
                            objResult = CLng(objValue)
                        Else
                            objResult = 0
                        End If
                    Case VariantType.Date
                        Dim objValue As Object
                        objValue = objItem.strPropValue
                        objResult = CDate(objValue)
                End Select
            End If
        Else
            Select Case intDataType
                Case VariantType.Date
                    objResult = dtEmptyDate
                Case VariantType.String
                    objResult = ""
                Case VariantType.Boolean
                    objResult = False
                Case VariantType.Integer, VariantType.Long
                    objResult = 0
            End Select
        End If
        objItem = Nothing
        Return objResult

L0:
        ' This one code is cleared and execution resumes at the next line. Any other error is
        ' reported, and objResult is returned as it stands.
        If Err.Number = &H80004005 Then
            Err.Clear()
            Resume Next
        Else
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cGeneralSettings.GetValue")
        End If
        Return objResult
    End Function

    Public Sub FromString(ByVal StringToParse As String)
        Dim arrParts As Object
        Dim objItem As cGeneralSetting
        Dim strValue As Object

        On Error GoTo L0

        ' An empty string returns before the dictionary is replaced, so the current settings are
        ' kept.
        If StringToParse = "" Then Exit Sub

        arrParts = Split(StringToParse, ":")
        ' Any non-empty input replaces every existing setting, unlike cConfiguredLists.FromString,
        ' which merges. Records are split on ":" and name/value on ";".
        dicList = New System.Collections.Generic.Dictionary(Of String, cGeneralSetting)
        For Each strValue In arrParts
            Dim objParts As Object = Split(strValue, ";")

            objItem = New cGeneralSetting
            With objItem
                .strPropName = DecodeValue(objParts(0))
                .strPropValue = DecodeValue(objParts(1))
            End With

            If Not dicList.ContainsKey(objItem.strPropName) Then
                dicList.Add(objItem.strPropName, objItem)
            End If
        Next
        objItem = Nothing
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cGeneralSettings.FromString")
    End Sub

    Public Overloads Function ToStringText() As String
        Dim objItem As cGeneralSetting
        Dim strTmp As String
        Dim strResults As String = ""

        On Error GoTo L0

        If dicList.Count > 0 Then
            For Each objItem In dicList.Values
                With objItem
                    ' For example, name A with value 1 becomes "A;1" after encoding, and two
                    ' settings join as "A;1:B;2".
                    strTmp = EncodeValue(.strPropName) & ";"
                    strTmp = strTmp & EncodeValue(.strPropValue)
                End With

                If strResults <> "" Then
                    strResults = strResults & ":" & strTmp
                Else
                    strResults = strTmp
                End If
            Next
        End If
        ToStringText = strResults
        objItem = Nothing
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookSettings.ToString")
    End Function

End Class

Public Class cGeneralSetting
    Public strPropName As String
    ''' <summary>
    ''' Declared as Object but filled only with strings by SetValue and FromString, so GetValue
    ''' converts it on each read.
    ''' </summary>
    Public strPropValue As Object
End Class

#End Region
