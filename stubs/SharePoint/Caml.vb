' Stand-in for SharePoint's CAML query evaluation: the Where clauses GetListItems receives
' (And, Or, Eq, Neq, Lt, Gt, Leq, Geq, Contains, BeginsWith, IsNull, IsNotNull).
Namespace SharePointStandIn

    Friend Module Caml

        Public Sub Check(where As XmlElement, l As SpList)
            If where Is Nothing Then Return
            For Each fr As XmlElement In where.GetElementsByTagName("FieldRef")
                If l.Canonical(fr.GetAttribute("Name")) Is Nothing Then
                    Throw New SpFault("One or more field types are not installed properly. Go to the list settings page to delete these fields.", "0x81020014")
                End If
            Next
        End Sub

        Public Function Match(n As XmlElement, l As SpList, item As XmlElement) As Boolean
            If n Is Nothing Then Return True
            Dim kids = Elems(n)
            Select Case n.LocalName
                Case "Where" : Return kids.Count = 0 OrElse Match(kids(0), l, item)
                ' And and Or take any number of children here, while CAML defines each with
                ' exactly two operands.
                Case "And" : Return kids.All(Function(k) Match(k, l, item))
                Case "Or" : Return kids.Any(Function(k) Match(k, l, item))
            End Select
            Dim fr = Elems(n, "FieldRef").FirstOrDefault(), v = Elems(n, "Value").FirstOrDefault()
            If fr Is Nothing Then Throw New SpFault("Cannot complete this action." & vbLf & vbLf & "Please try again.", "0x80004005")
            Dim a = l.GetValue(item, fr.GetAttribute("Name"))
            Select Case n.LocalName
                Case "IsNull" : Return a = ""
                Case "IsNotNull" : Return a <> ""
            End Select
            If v Is Nothing Then Throw New SpFault("Cannot complete this action." & vbLf & vbLf & "Please try again.", "0x80004005")
            Dim b = v.InnerText
            Select Case n.LocalName
                Case "Contains" : Return a.IndexOf(b, StringComparison.OrdinalIgnoreCase) >= 0
                Case "BeginsWith" : Return a.StartsWith(b, StringComparison.OrdinalIgnoreCase)
            End Select
            If a = "" Then Return n.LocalName = "Neq"
            Dim c = Compare(a, b, v.GetAttribute("Type"), Same(v.GetAttribute("IncludeTimeValue"), "TRUE"))
            Select Case n.LocalName
                Case "Eq" : Return c = 0
                Case "Neq" : Return c <> 0
                Case "Lt" : Return c < 0
                Case "Gt" : Return c > 0
                Case "Leq" : Return c <= 0
                Case "Geq" : Return c >= 0
            End Select
            Throw New SpFault("Cannot complete this action." & vbLf & vbLf & "Please try again.", "0x80004005")
        End Function

        Private Function Compare(a As String, b As String, type As String, withTime As Boolean) As Integer
            Select Case type
                Case "Counter", "Number", "Integer", "Currency"
                    Dim x, y As Double
                    If Double.TryParse(a, NumberStyles.Float, Inv, x) AndAlso Double.TryParse(b, NumberStyles.Float, Inv, y) Then Return x.CompareTo(y)
                Case "DateTime"
                    Dim x, y As DateTime
                    If DateTime.TryParse(a.TrimEnd("Z"c), Inv, DateTimeStyles.None, x) AndAlso DateTime.TryParse(b.Trim().TrimEnd("Z"c), Inv, DateTimeStyles.None, y) Then
                        Return If(withTime, x.CompareTo(y), x.Date.CompareTo(y.Date))
                    End If
                Case "Boolean"
                    Return Bool(a).CompareTo(Bool(b))
            End Select
            Return String.Compare(a, b, StringComparison.OrdinalIgnoreCase)
        End Function

        ' 1 for a true value as SharePoint writes or accepts it, else 0.
        Public Function Bool(s As String) As Integer
            Return If({"1", "true", "yes", "-1"}.Contains(LCase(Trim(s))), 1, 0)
        End Function
    End Module
End Namespace
