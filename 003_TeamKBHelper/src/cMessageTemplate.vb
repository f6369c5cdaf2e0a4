''' <summary>
''' Stores one notification name and value and converts it to and from an encoded "name;value"
''' record.
''' </summary>
Public Class cMessageTemplate
    Public NotificationName As String
    Public NotificationValue As Object
    ''' <summary>
    ''' Has no error handler: a record without a semicolon raises an index error to the caller.
    ''' </summary>
    Public Sub FromString(ByVal strRecord As String)

        Dim objMessageRecord As Object = Split(strRecord, ";")

        'get the name
        NotificationName = DecodeValue(objMessageRecord(0))

        'Get the value
        NotificationValue = DecodeValue(objMessageRecord(1))

    End Sub
    Public Function ToStringValues() As String
        On Error GoTo L0
        Dim strRecord As String
        strRecord = EncodeValue(NotificationName) & ";"
        strRecord = strRecord & EncodeValue(NotificationValue)
        ToStringValues = strRecord
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cMessageTemplate.ToStringValues")
    End Function
End Class
