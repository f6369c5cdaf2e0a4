Imports ZenneRix.ProgBarPlus

Public Class fLicense
    ''' <summary>
    ''' Hides both frames, pins them to the top-left corner, then shows one of them. It shows the
    ''' trial frame with mLicense.intRemainingdays when mLicense.blnRegistered is False, and
    ''' otherwise the registered frame filled with the stored key and email.
    ''' </summary>
    Sub subApplyLicense(Optional ByVal strMessage As String = "")

1:      On Error GoTo L0

2:      frameLicenseRegistered.Visible = False
3:      frameLicenseTrial.Visible = False

4:      frameLicenseTrial.Top = 0
5:      frameLicenseTrial.Left = 0
6:      frameLicenseRegistered.Left = 0
7:      frameLicenseRegistered.Top = 0

8:      If mLicense.blnRegistered = False Then
9:          Me.Text = "Register"
10:         lblLicenseDesc.Text = "This product can be evaluated for " & CStr(30) & " days before you decide if the application meets your requirements. To use the application further, you need a valid license."
11:         lblTrialDays.Text = "You have " & CStr(mLicense.intRemainingdays) & " days left to evaluate the product."
12:         frameLicenseTrial.Visible = True
13:
        Else
14:         Me.Text = "License Information"
15:         txtLicenseKey.Text = mLicense.strLicensedKey
16:         txtRegisteredUser.Text = mLicense.strRegisteredEmail
17:         frameLicenseRegistered.Visible = True
18:
        End If

19:     Exit Sub
' Erl reports the numeric label of the failing statement, which is why the body lines carry number
' labels.
L0:
20:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ApplyLicense")
    End Sub


    ''' <summary>
    ''' Passing True shows the progress bar and disables the code, email and buy-now controls;
    ''' passing False reverses this. It brackets the blocking activation call.
    ''' </summary>
    Private Sub subIdleProgressBar(ByVal blnProcess As Boolean)
        Me.pb.Visible = blnProcess
        Me.txtCode.Enabled = Not blnProcess
        Me.txtRegisteredEmail.Enabled = Not blnProcess
        Me.cmdBuyNow.Enabled = Not blnProcess
    End Sub

    ''' <summary>
    ''' Validates the inputs and refuses reuse of either built-in temporary email once it is already
    ''' stored. It then activates, saves and closes. A key ending in "DX" (for example "ABC123DX")
    ''' sets blnEDS, clears blnEval and leaves blnRegistered untouched; any other key sets
    ''' blnRegistered. Message 333333 or 444444 is sent only when the save returns a non-empty
    ''' status, but the form closes after any successful activation.
    ''' </summary>
    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
        ' Holds the trimmed key returned by fncActivateLicense; an empty string means activation
        ' failed.
        Dim strTemp As String
        Dim strStatus As String
        ' Set only for "DX" keys; passed to SaveLicenseToSettingsFile and selects which message
        ' code is sent.
        Dim blnEDS As Boolean

1:
2:
3:
        On Error GoTo L0

4:      If (Trim(txtCode.Text) = "") Or (Trim(txtRegisteredEmail.Text) = "") Then
5:          lblWarning.Text = "Registered Email and license key are required fields!"
6:
        Else
7:          If (LCase(mLicense.strRegisteredEmail) = "demo@vendor.example" And LCase(Trim(txtRegisteredEmail.Text)) = "demo@vendor.example") Or (LCase(mLicense.strRegisteredEmail) = "extendedtrail@vendor.example" And LCase(Trim(txtRegisteredEmail.Text)) = "extendedtrail@vendor.example") Then
8:              lblWarning.Text = "Sorry, the temporary license has already been used!"
9:              Exit Sub
10:
            End If
11:         subIdleProgressBar(True)
12:         strTemp = fncActivateLicense(Trim(txtRegisteredEmail.Text), Trim(txtCode.Text))
13:         If strTemp = "" Then
14:             subIdleProgressBar(False)
15:             lblWarning.Text = "Invalid license information!"
16:
            Else
17:             subIdleProgressBar(False)
18:             mLicense.strLicensedKey = strTemp
19:             mLicense.strRegisteredEmail = Trim(txtRegisteredEmail.Text)

20:             If Strings.Right(Trim(strTemp), 2) = "DX" Then
21:                 blnEDS = True
22:                 mLicense.blnEval = False
23:                 Me.TopMost = False
24:
                Else
25:                 mLicense.blnRegistered = True
26:
                End If

27:             strStatus = mLicense.SaveLicenseToSettingsFile(blnEDS)
28:             If strStatus <> "" Then
29:                 Me.Hide()

30:                 If blnEDS = True Then
31:                     subSendMessage(333333)
32:
                    Else
33:                     subSendMessage(444444)
34:
                    End If
35:
                End If

36:             Me.Close()
37:
            End If
38:
        End If
39:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cmdActivate.Click")
    End Sub

    ''' <summary>
    ''' Returns True only when the email matches one of two built-in addresses, compared
    ''' case-insensitively, and the key equals that address's paired key exactly, compared
    ''' case-sensitively. Any other input returns the default False. Both paired keys end in "DX",
    ''' so cmdActivate_Click treats them as the DX kind.
    ''' </summary>
    Function fncIsLocalLicenses(ByVal strEmail As String, ByVal strKey As String) As Boolean
1:      On Error Resume Next
2:      If LCase(strEmail) = "demo@vendor.example" Then
3:          If strKey = "DSDH023MBSDX" Then
4:              fncIsLocalLicenses = True
5:
            End If
6:
        ElseIf LCase(strEmail) = "extendedtrail@vendor.example" Then
7:          If strKey = "JHDG120KJVC1DX" Then
8:              fncIsLocalLicenses = True
9:
            End If
10:
        End If
11:     Err.Clear()
    End Function

    ''' <summary>
    ''' Built-in pairs are accepted without any network call. Otherwise the email and key are
    ''' appended to the query string as given. Error 5 shows a connection hint, and error 0 succeeds
    ''' only if the response contains "RegistrationSuccessful". Any other error number returns empty
    ''' without a message.
    ''' </summary>
    Function fncActivateLicense(ByVal strRegisteredEmail As String, ByVal strLicenseKey As String) As String
        Dim strLink As String
        Dim strResponse As String

1:      On Error GoTo L0

2:      If fncIsLocalLicenses(strRegisteredEmail, strLicenseKey) = True Then
3:          fncActivateLicense = Trim(strLicenseKey)
4:
        Else
5:
6:
7:          strLink = "http://www.vendor.example/dbscripts/RegisterProduct.asp?App=TIT&Email=" & strRegisteredEmail & "&Key=" & strLicenseKey

8:          On Error Resume Next
9:          strResponse = mHTTPRequest.ExecuteUrl(strLink, True, -1)

10:         If Err.Number = 5 Then
11:             lblFailedMessage.Text = "Possible Reason: Please check your internet connection!"
12:
            ElseIf Err.Number = 0 Then
13:             If InStr(1, strResponse, "RegistrationSuccessful") > 0 Then
14:                 fncActivateLicense = Trim(strLicenseKey)
15:
                End If
16:
            End If
17:
        End If
18:     Exit Function
' Reached only by failures before the switch to On Error Resume Next inside the Else branch.
L0:
19:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fncActivateLicense")
    End Function

    Private Sub fLicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the form before it is first shown, so the correct frame is visible on open.
        Call subApplyLicense()

    End Sub

    ''' <summary>
    ''' Opens the purchase page through the shell; a failure to start it is swallowed.
    ''' </summary>
    Private Sub cmdBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuyNow.Click
1:      On Error Resume Next
2:      System.Diagnostics.Process.Start("http://www.vendor.example/TeamKnowledgeBaseSP/Purchase.asp")
3:      Err.Clear()

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' Closes without touching any mLicense state.
        Me.Close()
    End Sub


End Class
