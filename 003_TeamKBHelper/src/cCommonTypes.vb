''' <summary>
''' Holds the add-in's settings and the small collections it keeps about Outlook fields, message
''' templates and name/value records, each able to turn itself into a delimited string and back.
''' Settings are kept in the registry through ReadSettingFromRegistry and WriteSettingToRegistry.
''' Field and template collections are dictionaries keyed by name, where the first entry added under
''' a key wins. Their records are joined with ":" and parts within a record with ";", so each
''' ToStringValues pairs with the FromString of the same class. Errors in most methods are passed to
''' subGlobalErrorHandler with the method's name and Erl, and the method then returns early.
''' </summary>
Public Class cMySettings
#Region "Properties"
    Public SharePointSettingsSiteURL As String
    Public UName, PWord As String
    Public HideProgressBar As Integer


#End Region

    ''' <summary>
    ''' Only the site URL is written back; HideProgressBar, UName and PWord are not saved by this
    ''' method.
    ''' </summary>
    Public Sub SaveSettings()
        Const mcSubName As String = "MySettings.SaveSettings"
        On Error GoTo Error_Handler
        WriteSettingToRegistry(, "SharePointSettingsSiteURL", SharePointSettingsSiteURL)
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
        Exit Sub
    End Sub
    Public Sub ReadSettings()
        Const mcSubName As String = "MySettings.ReadSettings"
        On Error GoTo Error_Handler
        ' The registry value is stored under "intHideProgressBar" and defaults to "0" when absent,
        ' which is then converted to the Integer field.
        HideProgressBar = ReadSettingFromRegistry(, "intHideProgressBar", "0")
        SharePointSettingsSiteURL = ReadSettingFromRegistry(, "SharePointSettingsSiteURL", "")
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
        Exit Sub
    End Sub

End Class
Public Class cOutlookField
    Public FieldName As String
    'Stores Office365 SharePoint list creator Display text names or name of field, we always expect text so this is string
    Public FieldType As String
    Public SharePointField As String
End Class
Public Class cOutlookFields
    Public dicList As New Dictionary(Of String, cOutlookField)
    ''' <summary>
    ''' Builds a rows-by-3 array (name, type, SharePoint field) in dictionary order; Nothing entries
    ''' are skipped, which leaves their rows empty at the end of the array.
    ''' </summary>
    Public Function ToArray()
        Const mcSubName As String = "cSPFields.ToArray"
        On Error GoTo Error_Handler
        Dim iFieldCounter As Integer
        Dim c As cOutlookField
        ' Upper bound is Count - 1, so an empty dictionary gives an array with no rows.
        Dim pArray(dicList.Count - 1, 2)
        'This loop now only loops the available lists rather than whole names array
        For Each c In dicList.Values
            If Not c Is Nothing Then
                pArray(iFieldCounter, 0) = c.FieldName
                pArray(iFieldCounter, 1) = c.FieldType
                pArray(iFieldCounter, 2) = c.SharePointField
                iFieldCounter = iFieldCounter + 1
            End If
        Next c
        ToArray = pArray
        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
        Exit Function
    End Function
    ''' <summary>
    ''' Merges parsed fields into the existing dicList rather than replacing it; a name already
    ''' present keeps its earlier entry.
    ''' </summary>
    Public Sub FromString(ByVal StringToParse As String)
        Const mcSubName As String = "OutlookFields.SetString"
        On Error GoTo Error_Handler
        Dim vaFields As Object
        Dim FieldList As Object
        Dim c As Object
        Dim objField As cOutlookField
        vaFields = Split(StringToParse, ":")
        For Each c In vaFields
            FieldList = Split(c, ";")
            objField = New cOutlookField
            With objField
                .FieldName = (DecodeValue(FieldList(0)))
                ' A record with fewer than three parts, such as "encA" alone, leaves FieldType and
                ' SharePointField unset instead of failing.
                On Error Resume Next
                .FieldType = (FieldList(1))
                .SharePointField = (DecodeValue(CStr(FieldList(2))))
                Err.Clear()
            End With
            'Checks if dictionary has that attribute. If no, adds the attribute to dictionary
            If Not dicList.ContainsKey(objField.FieldName) Then
                dicList.Add(objField.FieldName, objField)
            End If
        Next c
        objField = Nothing
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
        Exit Sub
    End Sub
    ''' <summary>
    ''' An empty dictionary, or one holding only Nothing entries, returns "".
    ''' </summary>
    Public Function ToStringValues() As String
        Dim objField As cOutlookField
        Dim strRecord As String
        Dim returnvalue As String = ""
        On Error GoTo Error_Handler
        If dicList.Count > 0 Then
            For Each objField In dicList.Values
                If Not objField Is Nothing Then
                    With objField
                        strRecord = EncodeValue(.FieldName) & ";"
                        ' Name, type and SharePoint field, as FromString reads them back; the type
                        ' is written as it is, such as "Choice".
                        strRecord = strRecord & .FieldType & ";" & EncodeValue(.SharePointField)
                    End With
                    ' Records are joined with ":", e.g. two fields of type Text give
                    ' "encA;Text;encX:encB;Text;encY".
                    If returnvalue <> "" Then
                        returnvalue = returnvalue & ":" & strRecord
                    Else
                        returnvalue = strRecord
                    End If
                End If
            Next objField
        End If
        ToStringValues = returnvalue
        objField = Nothing
        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cOutlookFields.ToString")
        Exit Function
    End Function
    ''' <summary>
    ''' Matches "body" or "htmlbody" in any letter case; any other name falls through to the default
    ''' False.
    ''' </summary>
    Private Function IsBodyField(ByVal strFieldName As String) As Boolean
        If LCase(strFieldName) = "body" Or LCase(strFieldName) = "htmlbody" Then
            IsBodyField = True
        End If
    End Function
    ''' <summary>
    ''' The new field has no SharePoint mapping; if the name is already a key, nothing changes.
    ''' </summary>
    Public Sub AddToList(ByVal strName As String, ByVal strDataType As String)
        Const mcSubName As String = "OutlookFieldsKB.AddToList"
        On Error GoTo Error_Handler
        Dim pcof As New cOutlookField
        With pcof
            .FieldName = strName
            .FieldType = strDataType
        End With
        'Checks if dictionary has that attribute. If no, adds the attribute to dictionary
        If Not Me.dicList.ContainsKey(pcof.FieldName) Then
            Me.dicList.Add(pcof.FieldName, pcof)
        End If
        pcof = Nothing
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Because AddToList skips existing names, calling this after FromString keeps any SharePoint
    ''' mappings already loaded for these four fields.
    ''' </summary>
    Public Sub LoadKBFields()
        Const mcSubName As String = "OutlookFieldsKB.LoadKBFields"
        On Error GoTo Error_Handler
        AddToList("ProblemCategory", "Choice")
        AddToList("ProblemType", "Choice")
        AddToList("Subject", "Text")
        AddToList("HTMLBody", "Note")
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
        Exit Sub
    End Sub
End Class
Public Class cMessageTemplates
    Public dicList As New Dictionary(Of String, TeamKBHelper.cMessageTemplate)

    ''' <summary>
    ''' Looks the display name up by its stored key; an unknown key returns a single space, while a
    ''' key whose entry is Nothing returns Nothing.
    ''' </summary>
    Public Function GetValue(ByVal TemplateDisplayName As String) As Object
        Const mcSubName As String = "MessageTemplates.GetValue"
        Dim pMessage As cMessageTemplate
        Dim strDBName As String
        strDBName = ConvertDisplayNameToDBName(TemplateDisplayName)
        On Error GoTo Error_Handler
        If Me.dicList.ContainsKey(strDBName) Then
            On Error Resume Next
            pMessage = Me.dicList.Item(strDBName)
            Err.Clear()
            On Error GoTo Error_Handler
            If Not pMessage Is Nothing Then
                GetValue = pMessage.NotificationValue
            End If
        Else
            GetValue = " "
        End If
        pMessage = Nothing
        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
        Exit Function
    End Function

    ''' <summary>
    ''' An existing template is updated in place, so other references to that object see the new
    ''' value; otherwise the freshly built template is added.
    ''' </summary>
    Public Sub SetValue(ByVal TemplateDisplayName As String, ByVal Value As String)
        Const mcSubName As String = "MessageTemplates.SetValue"
        On Error GoTo Error_Handler
        Dim strDBName As String
        strDBName = ConvertDisplayNameToDBName(TemplateDisplayName)
        Dim pMessage As New TeamKBHelper.cMessageTemplate
        pMessage.NotificationName = strDBName
        pMessage.NotificationValue = Value
        'Checks if dictionary has that attribute. If yes, updates the existing value
        If Me.dicList.ContainsKey(strDBName) Then
            dicList(strDBName).NotificationValue = Value
        Else
            dicList.Add(strDBName, pMessage)
        End If
        pMessage = Nothing
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
    End Sub
    ''' <summary>
    ''' The first three entries of PRO_MESSAGETEMPLATE_DISPLAY map to fixed stored keys; any other
    ''' text is used as the key unchanged, so stored keys can also be passed in directly.
    ''' </summary>
    Private Function ConvertDisplayNameToDBName(ByVal TemplateDisplayName As String) As String
        Const mcSubName As String = "MessageTemplates.ConvertDisplayNameToDBName"
        On Error GoTo Error_Handler

        Select Case TemplateDisplayName
            Case mNotifications.PRO_MESSAGETEMPLATE_DISPLAY(0)
                ConvertDisplayNameToDBName = "TemplateFile"
            Case mNotifications.PRO_MESSAGETEMPLATE_DISPLAY(1)
                ConvertDisplayNameToDBName = "TemplateInline"
            Case mNotifications.PRO_MESSAGETEMPLATE_DISPLAY(2)
                ConvertDisplayNameToDBName = "TemplateURL"

            Case Else
                ConvertDisplayNameToDBName = TemplateDisplayName
        End Select

        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
        Exit Function
    End Function
    Public Sub FromString(ByVal strData As String)
        Const mcSubName As String = "MessageTemplates.FromString"
        On Error GoTo Error_Handler
        Dim psn As String
        Dim vaSettings As Object
        Dim c As Object
        Dim i As Long
        Dim ptemplate As cMessageTemplate
        ' The dictionary is replaced before parsing, so a blank or all-whitespace string leaves an
        ' empty template list.
        Me.dicList = New Dictionary(Of String, cMessageTemplate)
        If Trim(strData) = "" Then Exit Sub
        vaSettings = Split(strData, ":")
        i = 0
        For Each c In vaSettings
            i = i + 1
            ptemplate = New cMessageTemplate
            ' Each ":"-separated record is parsed by the template itself, and its NotificationName
            ' becomes the key; a repeated name keeps its first template.
            ptemplate.FromString(c)
            If Not Me.dicList.ContainsKey(ptemplate.NotificationName) Then
                Me.dicList.Add(ptemplate.NotificationName, ptemplate)
            End If
        Next c
        ptemplate = Nothing
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Joins each template's own string with ":", the same separator FromString splits on.
    ''' </summary>
    Public Function ToStringValues() As String
        Const mcSubName As String = "MessageTemplates.ToStringValues"
        On Error GoTo Error_Handler
        Dim pmessage As cMessageTemplate
        Dim tvalues As String
        Dim returnvalue As String = ""
        On Error GoTo Error_Handler
        If Me.dicList.Count > 0 Then
            For Each pmessage In Me.dicList.Values
                If Not pmessage Is Nothing Then
                    tvalues = pmessage.ToStringValues()
                    If returnvalue <> "" Then
                        returnvalue = returnvalue & ":" & tvalues
                    Else
                        returnvalue = tvalues
                    End If
                End If
            Next pmessage
        End If
        ToStringValues = returnvalue
        pmessage = Nothing
        Exit Function
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, mcSubName)
        Exit Function
    End Function
End Class

Public Class cNameValuePair
    Public FieldName As String
    Public FieldValue As String
    Public CID As String
    ''' <summary>
    ''' Reads only the first two ";" parts; CID is not set here, and with no error handler a record
    ''' lacking ";" raises an index error to the caller.
    ''' </summary>
    Public Sub FromString(ByVal strRecord As String)
        Dim Arr As Object
        Arr = Split(strRecord, ";")
        FieldName = Arr(0)
        FieldValue = Arr(1)
    End Sub
End Class
Public Class cProblemType
    Public ProblemType As String
    Public ProblemCategory As String
End Class
