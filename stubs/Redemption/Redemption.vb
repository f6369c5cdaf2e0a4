' Stand-in for Redemption (Interop.Redemption) under the ProgIds the code creates (ELREVANLib.*, AMTLib.*): "safe"
' wrappers over the Outlook stand-in's items. Any AuthKey is accepted.
Namespace Redemption

    <ProgId("ELREVANLib.AMTMAPIUtils")>
    Public Class MAPIUtils
        Public Property AuthKey As String
        ''' <summary>
        ''' The body is empty, so nothing is released here; Redemption's Cleanup releases the MAPI
        ''' session and objects that the library holds.
        ''' </summary>
        Public Sub Cleanup()
        End Sub
        ' Nothing queued: the Outlook stand-in delivers at Send.
        Public Sub DeliverNow(Optional Flags As Integer = 0, Optional ParentWndHandle As Integer = 0)
        End Sub
        ' No address book here: like a cancelled dialog.
        Public Function AddressBook(Optional Recipients As Object = Nothing, Optional Title As Object = Nothing, Optional OneAddress As Object = Nothing, Optional ForceResolution As Object = Nothing, Optional RecipLists As Object = Nothing, Optional ToLabel As Object = Nothing, Optional CcLabel As Object = Nothing, Optional BccLabel As Object = Nothing, Optional ParentWindow As Object = Nothing) As Object
            Return Nothing
        End Function
        ' Named properties are the item's user properties; callers fall back to them when this fails.
        Public Function GetIDsFromNames(MAPIProp As Object, GUID As String, ID As Object, Optional bCreate As Boolean = False) As Integer
            Throw New NotSupportedException("Named properties are read as user properties.")
        End Function
        Public Function HrGetOneProp(MAPIProp As Object, PropTag As Integer) As Object
            ' Every tag throws here, where Redemption's HrGetOneProp returns the value of the
            ' named property from the given MAPI object.
            Throw New NotSupportedException("Property " & Hex(PropTag) & " is not kept.")
        End Function
        Public Function HrGMTToLocal(Value As Date) As Date
            Return Value.ToLocalTime
        End Function
        Public Function GetItemFromID(EntryIDItem As String, Optional EntryIDStore As Object = Nothing, Optional Flags As Object = Nothing) As Object
            Return New OL.NameSpace().GetItemFromID(EntryIDItem, EntryIDStore)
        End Function
    End Class

    <ProgId("ELREVANLib.AMTMAPIFolder")>
    Public Class MAPIFolder
        Public Property AuthKey As String
        Public Property Item As Object
        ' Only PR_CREATION_TIME: the folder's creation time on disk.
        Public ReadOnly Property Fields(PropTag As Object) As Object
            Get
                If CInt(PropTag) = &H30070040 Then Return Directory.GetCreationTime(CType(Item, OL.MAPIFolder).FullPath)
                Return Nothing
            End Get
        End Property
    End Class

    Public Class AddressEntry
        Public Property Name As String = ""
        Public Property Address As String = ""
        Public ReadOnly Property SmtpAddress As String
            Get
                Return Address
            End Get
        End Property
    End Class

    <ProgId("ELREVANLib.ELREVANCurrentUser")>
    Public Class SafeCurrentUser
        Inherits AddressEntry
        Public Sub New()
            OL.OlStore.User(Name, Address)
        End Sub
        Public Sub Cleanup()
        End Sub
    End Class

    <ProgId("ELREVANLib.ELREVANMailItem")>
    Public Class SafeMailItem
        Public Property AuthKey As String
        Public Property Item As Object
        Private ReadOnly Property M As OL.MailItem
            Get
                Return CType(Item, OL.MailItem)
            End Get
        End Property
        Public Property Body As String
            Get
                Return M.Body
            End Get
            Set(v As String)
                M.Body = v
            End Set
        End Property
        Public Property HTMLBody As String
            Get
                Return M.HTMLBody
            End Get
            Set(v As String)
                M.HTMLBody = v
            End Set
        End Property
        Public ReadOnly Property Subject As String
            Get
                Return M.Subject
            End Get
        End Property
        Public ReadOnly Property [To] As String
            Get
                Return M.To
            End Get
        End Property
        ' Nothing for an item not sent yet.
        Public ReadOnly Property Sender As AddressEntry
            Get
                If M.SenderName & M.SenderEmailAddress = "" Then Return Nothing
                Return New AddressEntry With {.Name = M.SenderName, .Address = M.SenderEmailAddress}
            End Get
        End Property
        Public ReadOnly Property Attachments As Attachments
            Get
                Return New Attachments(M.Attachments)
            End Get
        End Property
        Public Sub Save()
            M.Save()
        End Sub
        Public Sub Send()
            M.Send()
        End Sub
    End Class

    <ProgId("AMTLib.AMTMailItem")> Public Class AMTMailItem : Inherits SafeMailItem : End Class
    <ProgId("ELREVANLib.ELREVANPostItem")> Public Class SafePostItem : Inherits SafeMailItem : End Class
    <ProgId("ELREVANLib.ELREVANAppointmentItem")> Public Class SafeAppointmentItem : Inherits SafeMailItem : End Class
    <ProgId("ELREVANLib.ELREVANMeetingItem")> Public Class SafeMeetingItem : Inherits SafeMailItem : End Class
    <ProgId("ELREVANLib.ELREVANTaskItem")> Public Class SafeTaskItem : Inherits SafeMailItem : End Class
    <ProgId("ELREVANLib.ELREVANJournalItem")> Public Class SafeJournalItem : Inherits SafeMailItem : End Class
    <ProgId("ELREVANLib.ELREVANContactItem")> Public Class SafeContactItem : Inherits SafeMailItem : End Class

    Public Class Attachments
        Implements IEnumerable
        Private A As OL.Attachments

        Friend Sub New(x As OL.Attachments)
            A = x
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return A.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As Attachment
            Get
                Return New Attachment(A(Index))
            End Get
        End Property
        Public Function Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing) As Attachment
            Return New Attachment(A.Add(Source))
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim l As New List(Of Attachment)
            For Each x As OL.Attachment In A
                l.Add(New Attachment(x))
            Next
            Return l.GetEnumerator
        End Function
    End Class

    ' Fields: PR_ATTACH_CONTENT_ID (&H3712001E) and PR_ATTACH_MIME_TAG (&H370E001E).
    Public Class Attachment
        Private A As OL.Attachment

        Friend Sub New(x As OL.Attachment)
            A = x
        End Sub
        Public ReadOnly Property FileName As String
            Get
                Return A.FileName
            End Get
        End Property
        Public Sub SaveAsFile(Path As String)
            A.SaveAsFile(Path)
        End Sub
        ''' <summary>
        ''' Any other tag reads as Nothing and a write to it is dropped, where Redemption reads or
        ''' sets whichever MAPI property the tag names.
        ''' </summary>
        Public Property Fields(PropTag As Object) As Object
            Get
                Select Case CInt(PropTag)
                    Case &H3712001E : Return A.Cid
                    Case &H370E001E : Return A.Mime
                End Select
                Return Nothing
            End Get
            Set(v As Object)
                Select Case CInt(PropTag)
                    Case &H3712001E : A.Cid = CStr(v)
                    Case &H370E001E : A.Mime = CStr(v)
                End Select
            End Set
        End Property
    End Class

End Namespace
