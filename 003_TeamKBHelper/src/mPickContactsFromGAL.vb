' Lets the user pick people from an address book dialog and turns each pick into a cContact
' record. GetUsersFromGAL opens the dialog through the shared objRedemption object, then passes
' each chosen entry, or each member of a chosen list, to GetContactInfoFromGALUser. In multi-pick
' mode the records are gathered in a cContacts, whose Emails and Names methods join them into
' single strings. funcStartRedemption has to succeed before the dialog opens, and
' subShutdownRedemption runs through cleanup on both the normal and the error path.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
''' <summary>
''' Plain record of four strings, each left Nothing until GetContactInfoFromGALUser sets it.
''' </summary>
Public Class cContact
    Public FullName As String
    Public Email As String
    Public ContactNumber As String
    Public Company As String

End Class
Public Class cContacts
    ''' <summary>
    ''' Keyed by FullName, so each name appears only once; GetUsersFromGAL checks ContainsKey before
    ''' adding and drops later entries that carry the same name.
    ''' </summary>
    Public dicList As Dictionary(Of String, cContact)
    ''' <summary>
    ''' Joins every address with ";" in dictionary order, for example "a@x" and "b@y" give
    ''' "a@x;b@y". An empty list gives "". A first contact whose Email is Nothing compares equal to
    ''' "", so it adds no leading ";".
    ''' </summary>
    Public Function Emails() As String
        Dim strEmails As String = ""

        On Error GoTo errorhandler

        Dim objCustomer As cContact

        For Each objCustomer In dicList.Values
            Dim strMail As String
            strMail = objCustomer.Email
            If strEmails = "" Then
                strEmails = strMail
            Else
                strEmails = strEmails & ";" & strMail
            End If
        Next
        Emails = strEmails
        objCustomer = Nothing
        Exit Function
errorhandler:
        ' On error the handler is called and the result stays unset, so the caller gets Nothing.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Contacts.Emails")
    End Function

    ''' <summary>
    ''' Same pattern as Emails, but joins FullName values with ", ".
    ''' </summary>
    Public Function Names() As String
        Dim strNames As String = ""
        On Error GoTo errorhandler
        Dim objCustomer As cContact

        For Each objCustomer In dicList.Values
            If strNames = "" Then
                strNames = objCustomer.FullName
            Else
                strNames = strNames & ", " & objCustomer.FullName
            End If
        Next
        Names = strNames
        objCustomer = Nothing
        Exit Function
errorhandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Contacts.Names")
    End Function

    Public Sub New()
        dicList = New Dictionary(Of String, cContact)
    End Sub
End Class
Public Module mPickContactsFromGAL

    ''' <summary>
    ''' Has no declared return type, so it returns Object: a cContact when blnSingleContact is True,
    ''' a cContacts otherwise, or Nothing when the dialog returns nothing, the selection is empty or
    ''' an error reaches the handler.
    ''' </summary>
    Public Function GetUsersFromGAL(Optional ByVal blnSingleContact As Boolean = True)
        Dim objMemberEntry As Object
        Dim objAddressEntries As Object
        Dim i As Integer
        Dim j As Integer
        Dim objAddressEntry As Object
        Dim objListMembers As Object
        Dim objContact As cContact = Nothing
        Dim objContacts As cContacts = Nothing

        On Error GoTo errorhandler
        If funcStartRedemption() = False Then subEnd()

        objAddressEntries = objRedemption.AddressBook(, _
                            "Choose Contacts", _
                            True, _
                            True, _
                            1, _
                            "Add", _
                            "", _
                            "")

        If objAddressEntries IsNot Nothing Then

            If objAddressEntries.Count > 0 Then

                ' Only the first picked entry is used and any others are ignored.
                If blnSingleContact = True Then
                    ' If reading AddressEntry fails, objAddressEntry stays Nothing, no contact is
                    ' built and the result is Nothing.
                    On Error Resume Next
                    objAddressEntry = objAddressEntries.Item(1).AddressEntry
                    Err.Clear()
                    On Error GoTo errorhandler
                    If objAddressEntry IsNot Nothing Then
                        objContact = GetContactInfoFromGALUser(objAddressEntry)
                    End If
                    GetUsersFromGAL = objContact
                Else
                    objContacts = New cContacts()
                    For i = 1 To objAddressEntries.Count
                        On Error Resume Next
                        objAddressEntry = objAddressEntries.Item(i).AddressEntry
                        Err.Clear()
                        On Error GoTo errorhandler
                        If objAddressEntry IsNot Nothing Then
                            ' A list entry is expanded one level. Each member is converted
                            ' directly and is not checked for being a list itself.
                            If objAddressEntry.Type = "MAPIPDL" Then
                                objListMembers = objAddressEntry.Members
                                If objListMembers IsNot Nothing Then
                                    If objListMembers.Count > 0 Then
                                        For j = 1 To objListMembers.Count
                                            On Error Resume Next
                                            objMemberEntry = objListMembers.Item(j)
                                            Err.Clear()
                                            If objMemberEntry IsNot Nothing Then
                                                On Error Resume Next
                                                objContact = GetContactInfoFromGALUser(objMemberEntry)
                                                Err.Clear()
                                                If objContact IsNot Nothing Then
                                                    ' A duplicate FullName is skipped, so the first
                                                    ' contact with that name wins.
                                                    If objContacts.dicList.ContainsKey(objContact.FullName) = False Then
                                                        objContacts.dicList.Add(objContact.FullName, objContact)
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            ElseIf objAddressEntry.Type = "EX" Or objAddressEntry.Type = "SMTP" Then
                                ' Apart from lists, only "EX" and "SMTP" entries are kept; entries
                                ' of any other type are skipped without notice.
                                On Error Resume Next
                                objContact = GetContactInfoFromGALUser(objAddressEntry)
                                Err.Clear()
                                If objContact IsNot Nothing Then
                                    If objContacts.dicList.ContainsKey(objContact.FullName) = False Then
                                        objContacts.dicList.Add(objContact.FullName, objContact)
                                    End If
                                End If
                            End If

                        End If
                    Next
                    GetUsersFromGAL = objContacts
                End If

            End If
        End If

' Reached by falling through after success and by Resume from errorhandler, so the objects are
' released and shutdown happens either way.
cleanup:
        objAddressEntries = Nothing
        objAddressEntry = Nothing
        objListMembers = Nothing
        objMemberEntry = Nothing
        subShutdownRedemption()
        Err.Clear()
        Exit Function
errorhandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "modImportUsers.GetUsersFromGAL")
        Resume cleanup
    End Function

    ''' <summary>
    ''' Returns an empty cContact for a Nothing entry, and one with the entry's own name and address
    ''' for an unresolved contact. Returns Nothing only if an error reaches errorhandler.
    ''' </summary>
    Private Function GetContactInfoFromGALUser(ByVal objAddressEntry As Object) As cContact
        On Error GoTo errorhandler
        Dim objContact As New cContact()
        Dim objSafeContact As Object
        Dim objOutlookContact As Microsoft.Office.Interop.Outlook.ContactItem

        ' Overrides the GoTo on the line above. Failed field reads in the EX branch leave that
        ' field Nothing instead of reaching the handler, until the GoTo is restored further down.
        On Error Resume Next
        If objAddressEntry IsNot Nothing Then
            If objAddressEntry.Type = "EX" Then
                With objContact
                    .FullName = objAddressEntry.Name
                    ' The values passed to fields fill ContactNumber, Email and Company exactly as
                    ' given.
                    .ContactNumber = objAddressEntry.fields(&H3A1C001E)
                    .Email = objAddressEntry.fields(&H39FE001E)
                    .Company = objAddressEntry.fields(&H3A16001E)
                End With
            Else
                ' Other entry types are looked up as Outlook ContactItem objects. If one is found,
                ' the email comes from objSafeContact, which wraps the same item fetched again by
                ' EntryID and the parent's StoreID.
                objOutlookContact = fncGetContact(objAddressEntry)
                If Not objOutlookContact Is Nothing Then
                    objSafeContact = fncCreateObject("AMTLib.AMTContactItem")
                    objSafeContact.AuthKey = "YOUR_AUTH_KEY"
                    funcStartRedemption()
                    On Error Resume Next
                    ' If this fetch fails the error is cleared and Item stays unset. Email1Address
                    ' is then read under GoTo errorhandler, so a failure there makes the function
                    ' return Nothing.
                    objSafeContact.Item = objRedemption.GetItemFromID(objOutlookContact.EntryID, objOutlookContact.Parent.StoreID)
                    Err.Clear()
                    objSafeContact.AuthKey = "YOUR_AUTH_KEY"
                    On Error GoTo errorhandler
                    With objContact
                        .Email = objSafeContact.Email1Address
                        .FullName = objOutlookContact.FullName
                        .ContactNumber = objOutlookContact.MobileTelephoneNumber
                        .Company = objOutlookContact.CompanyName
                    End With
                Else
                    ' Fallback when no ContactItem is found: only the entry's name and raw address
                    ' are copied.
                    objContact.FullName = objAddressEntry.Name
                    objContact.Email = objAddressEntry.Address
                End If
            End If
        End If
        GetContactInfoFromGALUser = objContact
        ' Clears any error left over from the Resume Next sections, so the caller does not see a
        ' stale Err.
        Err.Clear()
cleanup:
        objAddressEntry = Nothing
        objSafeContact = Nothing
        objOutlookContact = Nothing
        Exit Function
errorhandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "modImportUsers.GetContactInfoFromGALUser")
        Resume cleanup
    End Function

End Module
