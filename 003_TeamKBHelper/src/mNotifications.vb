' Holds the three email reply templates (file, inline, URL) in the client settings and fills them
' from embedded resources. subLoadDefaultTemplates writes a resource default only into templates
' that are blank, so user-edited templates are kept. ExtractResourceTextContent maps a resource
' file name to its embedded text. GetEmailTemplate returns the stored template for a notification
' kind from the global objClientSettings. Each routine reports errors through
' subGlobalErrorHandler with a location name.
Option Explicit On


Imports ZenneRix
Imports System.IO
Imports System.Web.Mail

Public Module mNotifications
    '
    'Declarations
    '
    Public Const PRO_NotificationCount As Integer = 3

    'Templates
    Public PRO_MESSAGETEMPLATE_DISPLAY() As String 'display name for templates
    ''' <summary>
    ''' These keys name the template entries in cMessageTemplates and are shared by the loader and
    ''' GetEmailTemplate.
    ''' </summary>
    Public Const TEMPLATE_FILE As String = "TemplateFile"
    Public Const TEMPLATE_INLINE As String = "TemplateInline"
    Public Const TEMPLATE_URL As String = "TemplateURL"

    '
    'Enumerators
    '
    Public Enum enNotification
        Reply_KB_File
        Reply_KB_Inline
        Reply_KB_URL
    End Enum

    ''' <summary>
    ''' Call this before GetEmailTemplate so that empty templates already hold their defaults.
    ''' </summary>
    Public Sub subLoadDefaultTemplates(ByRef MessageTemplates As cMessageTemplates)
        '
        'loads the default templates
        '
        On Error GoTo L0
        With MessageTemplates
            'load the default email templates
            If Trim(.GetValue(TEMPLATE_FILE)) = "" Then
                .SetValue(TEMPLATE_FILE, ExtractResourceTextContent("TEMPLATE_FILE.TXT"))
            End If

            If Trim(.GetValue(TEMPLATE_INLINE)) = "" Then
                .SetValue(TEMPLATE_INLINE, ExtractResourceTextContent("TEMPLATE_INLINE.TXT"))
            End If

            If Trim(.GetValue(TEMPLATE_URL)) = "" Then
                .SetValue(TEMPLATE_URL, ExtractResourceTextContent("TEMPLATE_URL.TXT"))
            End If
        End With

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Notifications.LoadDefaultTemplates")
    End Sub


    Public Function ExtractResourceTextContent(ByVal strRescID As String) As String
        '
        'retrieves the corresponsit resource file contents
        '
        Dim strEmailContent As String = ""

        On Error GoTo L0
        ' Matching uses UCase, so the ID is case-insensitive; any ID not listed leaves the result
        ' as "".
        Select Case UCase(strRescID)
            Case "TEMPLATE_FILE.TXT"
                strEmailContent = My.Resources.CommonResources.TEMPLATE_FILE.ToString
            Case "TEMPLATE_INLINE.TXT"
                strEmailContent = My.Resources.CommonResources.TEMPLATE_INLINE.ToString
            Case "TEMPLATE_URL.TXT"
                strEmailContent = My.Resources.CommonResources.TEMPLATE_URL.ToString
        End Select
        ' On an error the jump skips this assignment, so the function returns Nothing rather than
        ' a template.
        ExtractResourceTextContent = strEmailContent
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Global.ExtractResourceTextContent")
        Exit Function
    End Function


    '
    'Private Functions
    '
    Private Function GetEmailTemplate(ByVal intNotificationName As enNotification) As String
        '
        'retrieves the default template body
        '
        Dim strTemplate As String = ""
        On Error GoTo L0
        ' An enNotification value outside the three cases returns "".
        Select Case intNotificationName
            Case enNotification.Reply_KB_File
                strTemplate = objClientSettings.MessageTemplates.GetValue(TEMPLATE_FILE)
            Case enNotification.Reply_KB_Inline
                strTemplate = objClientSettings.MessageTemplates.GetValue(TEMPLATE_INLINE)
            Case enNotification.Reply_KB_URL
                strTemplate = objClientSettings.MessageTemplates.GetValue(TEMPLATE_URL)

        End Select
        GetEmailTemplate = strTemplate
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Notifications.GetEmailTemplate")
        Exit Function
    End Function


End Module
