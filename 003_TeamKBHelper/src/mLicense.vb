''' <summary>
''' Tracks registration and trial state in module-level globals. A license string joins a fixed
''' prefix, a unique string taken from the settings list creation date, and optionally an ISO date.
''' It is saved encrypted in the team settings under CONST_LINFO. subGetLicense calls
''' fncGetTrialDaysRemaining, which first runs ReadLicenseXML to fill the email and key globals from
''' strLicenseXML. It then compares the stored string with candidates to decide between registered,
''' trial and expired, and opens the registration dialog when neither registered nor evaluating.
''' </summary>
Module mLicense
    ''' <summary>
    ''' ReadLicenseXML splits this as trialReg:email:key, the layout that WriteLicenseXML produces.
    ''' </summary>
    Public strLicenseXML As String

    Public blnRegistered As Boolean

    Public blnEval As Boolean

    Public strLicensedKey As String
    Public strRegisteredEmail As String
    Public strDateActivated As String
    Public intRemainingdays As Integer
    Public IsExtendedTrial As Boolean

    ''' <summary>
    ''' Trial lengths in days: the normal trial, and the shorter one used for the special registered
    ''' email in fncGetTrialDaysRemaining.
    ''' </summary>
    Public Const intTotalTrialDays As Integer = 30
    Public Const intExtendedTrialDays As Integer = 15

#Region "xxx --- License Check Trial Left Days Apply to Date"
    Public Function IsTrialOver() As Boolean
        ' Counts as over only when the user is neither registered nor evaluating.
        If blnRegistered = False And blnEval = False Then
            IsTrialOver = True
        Else

            IsTrialOver = False

        End If
    End Function

    Public Function fncISODate(ByVal dteDate As DateTime) As String
        ' Builds yyyy-mm-dd: month 3 and day 5 become "-03-05" after fncTwoDigits pads them.
        fncISODate = Year(dteDate)
        fncISODate = fncISODate & "-" & fncTwoDigits(DatePart("m", dteDate))
        fncISODate = fncISODate & "-" & fncTwoDigits(DatePart("d", dteDate))
    End Function

    ''' <summary>
    ''' Pads only one-character input, so "7" becomes "07" and "12" stays as is.
    ''' </summary>
    Public Function fncTwoDigits(ByVal strNumber As String) As String
        If Len(strNumber) = 1 Then
            fncTwoDigits = "0" & strNumber
        Else
            fncTwoDigits = strNumber
        End If
    End Function

    Public Function subMarkItem(Optional ByVal blnExtendedTrialKey As Boolean = False) As String
1:
2:
        On Error GoTo subError
3:
        Dim strTrialReg As String
        If blnExtendedTrialKey = False Then
4:
            ' The normal trial string carries the settings list creation date, so the trial counts
            ' from when the list was created. The extended trial carries today's date and restarts
            ' the count.
            strTrialReg = fncBuildRegText(fncGetUniqueString, fncISODate(objTeamSettings.dtSettingsListCreatedDate))
5:
        Else
6:
            strTrialReg = fncBuildRegText(fncGetUniqueString, fncISODate(Now))
7:
        End If
8:
        Dim xMessage As String
        xMessage = WriteLicenseXML(strTrialReg)
9:
        subMarkItem = xMessage
        Exit Function
subError:
10:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.TagItem")
    End Function
    Public Function fncBuildRegText(ByVal strUniqueString As String, Optional ByVal dteDate As DateTime = Nothing) As String
1:
2:
        On Error Resume Next
3:
        Dim strText As String
        strText = "TKBSP.v29102011" & ";" & strUniqueString & ";"
4:
        ' An omitted date is the default DateTime, in year 1, so no date is appended. That
        ' dateless form is what fncGetTrialDaysRemaining treats as registered.
        If Year(dteDate) > 1950 Then
5:
            strText = strText & fncISODate(dteDate)
6:
        End If
7:
        strText = "TeamKBSP" & strText
8:
        fncBuildRegText = strText
9:
        Err.Clear()
10:
        Exit Function
11:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.Initialize")
    End Function

    Public Function SaveLicenseToSettingsFile(Optional ByVal blnExtendedTrialKey As Boolean = False) As String
1:
2:
        On Error GoTo subError
3:
        ' Records the activation date in the global only; it is not part of the text written
        ' below.
        strDateActivated = fncISODate(Now)
4:
        If blnExtendedTrialKey = False Then
5:
            Dim strTemp As String
            ' Writes the dateless form, which marks a full registration.
            strTemp = fncBuildRegText(fncGetUniqueString)
6:
            SaveLicenseToSettingsFile = WriteLicenseXML(strTemp)
7:
        Else
8:
            SaveLicenseToSettingsFile = subMarkItem(blnExtendedTrialKey)
9:
        End If
10:
        Exit Function
subError:
11:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.SaveLicenseToSettings")
    End Function

#End Region

#Region "xxx --- License Register Now Dialog"
    Public Function fncRegisterNow() As Boolean
1:
        On Error GoTo subError
2:
        Dim objLicenseForm As New fLicense
3:
        objLicenseForm.ShowDialog()
4:
        ' The result is whatever state the dialog left in blnRegistered.
        fncRegisterNow = blnRegistered
5:
        Exit Function
subError:
6:
        fncRegisterNow = False
7:
        Err.Clear()

    End Function

    Public Function subGetLicense() As Boolean
1:
2:
3:
        On Error GoTo subError
4:
        Dim blnBack As Boolean = False
5:
        blnRegistered = False
6:
        blnEval = False
7:
        Dim blnEndTrial As Boolean = False
8:
        intRemainingdays = fncGetTrialDaysRemaining()
9:
        Dim strInfo As String = LNGUNREG & " Team KnowledgeBase Helper!"
10:
        ' -1 means the stored text matched the dateless form, so the user is registered. 0 means
        ' expired or an error, and a positive value is the trial days left.
        Select Case intRemainingdays
            Case -1
11:
                blnRegistered = True
12:
                blnBack = True
13:
                blnEval = True
14:
            Case 0
15:
                strInfo = strInfo & vbCrLf & LNGTRIALENDED
16:
                blnEndTrial = True
17:
                blnEval = False
18:
            Case Is > 0
19:
                blnEval = True
20:
                blnBack = True
21:
        End Select
22:
        ' Only the expired path (0) reaches the dialog. blnBack is already False there, and the
        ' dialog's outcome goes into blnEval.
        If blnRegistered = False Then
23:
            If blnEval = False Then
24:
                blnEval = fncRegisterNow()
25:
                If blnEval = False And blnEndTrial Then
26:
                    blnBack = False
27:
                End If
28:
            End If
29:
        End If
30:
        subGetLicense = blnBack
        Exit Function
subError:
31:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.LoadLicense")
    End Function

    Public Function fncGetTrialDaysRemaining() As Integer
1:
2:
3:
4:
5:
6:
7:
        On Error GoTo subError
8:
        Dim strLoadedTrialDate As String
        Dim strIncomingTrialDate As String
        Dim intLoop As Integer
        Dim strOperateDate As String
        Dim intTotalDays As Integer

        strLoadedTrialDate = ReadLicenseXML()
9:
        ' One specific registered email gets the shorter extended trial length.
        If LCase(strRegisteredEmail) = "demo@demo-license.example" Then
10:
            intTotalDays = intExtendedTrialDays
11:
        Else
12:
            intTotalDays = intTotalTrialDays
13:
        End If
        Dim strUniqueString As String
14:
        strUniqueString = fncGetUniqueString()
15:
        ' An exact match with the dateless candidate returns -1, meaning registered.
        strIncomingTrialDate = fncBuildRegText(strUniqueString)
16:
        If Trim(strIncomingTrialDate) <> Trim(strLoadedTrialDate) Then
17:
            ' Tries today, then one day back, up to intTotalDays back. With 30 total and a stored
            ' date 10 days ago, the loop stops at 10 and 20 days remain. No match leaves intLoop
            ' at 31 and gives 0. DoEvents keeps the UI responsive between tries.
            For intLoop = 0 To intTotalDays
18:
                Application.DoEvents()
19:
                strOperateDate = fncBuildRegText(strUniqueString, DateAdd(DateInterval.Day, -intLoop, Now))
20:
                If Trim(strOperateDate) = Trim(strLoadedTrialDate) Then
21:
                    Exit For
22:
                End If
23:
            Next intLoop
24:
            If intLoop = (intTotalDays + 1) Then
25:
                fncGetTrialDaysRemaining = 0
26:
            Else
27:
                fncGetTrialDaysRemaining = intTotalDays - intLoop
28:
            End If
29:
        Else
30:
            fncGetTrialDaysRemaining = -1
31:
        End If
32:
        Exit Function
subError:
33:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.Apply")
    End Function

    Public Function WriteLicenseXML(ByVal strTrialReg As String) As String
1:
        On Error GoTo subError
2:
3:
        Dim strText As String
        If strRegisteredEmail <> "" Then
4:
            ' The colon-joined layout is the one ReadLicenseXML splits back into its three parts.
            strText = strTrialReg & ":" & strRegisteredEmail & ":" & strLicensedKey
5:
        Else
6:
            strText = strTrialReg
7:
        End If
8:
        If strLicensedKey <> "" Then
9:
            ' A key ending in "DX" marks an extended trial. A non-empty key without it leaves
            ' IsExtendedTrial unchanged.
            If Right(strLicensedKey, 2) = "DX" Then
10:
                IsExtendedTrial = True
11:
            End If
12:
        Else
13:
            IsExtendedTrial = False
14:
        End If
15:
        ' The encrypted text is stored under CONST_LINFO and then pushed to the SharePoint
        ' settings item; the caller gets back the plain text.
        objTeamSettings.objGeneralSettings.SetValue(CONST_LINFO, fncEncrypt(strText))
16:
        objTeamSettings.SaveOtherSettingsToSharePointItem()
17:
        WriteLicenseXML = strText
18:
        Exit Function
subError:
19:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.WriteLicenseXML")
    End Function

    Public Function ReadLicenseXML() As String
1:
2:
        On Error GoTo subError
3:
4:
        Dim strTrialReg As String
        Dim arrText

        ' Empty stored text returns "" and leaves the email and key globals untouched.
        If Trim(strLicenseXML) = "" Then
            ReadLicenseXML = ""
            Exit Function
        End If
5:
        arrText = Split(strLicenseXML, ":")
6:
        ' A string with fewer than three colon parts fails on the missing index and is skipped, so
        ' only the parts present are updated.
        On Error Resume Next
7:
        strTrialReg = arrText(0)
8:
        strRegisteredEmail = arrText(1)
9:
        strLicensedKey = arrText(2)
10:
        ReadLicenseXML = strTrialReg
11:
        Err.Clear()
12:
        If Right(strLicensedKey, 2) = "DX" Then
13:
            IsExtendedTrial = True
14:
        Else
15:
            IsExtendedTrial = False
16:
        End If
17:
        Exit Function
subError:
18:
        modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.ReadLicenseXML")
    End Function
#End Region

    Public Function fncGetUniqueString() As String
        ' Derived only from the settings list creation date, so it is the same for every client
        ' reading that list.
        fncGetUniqueString = fncISODate(objTeamSettings.dtSettingsListCreatedDate)
    End Function

End Module
