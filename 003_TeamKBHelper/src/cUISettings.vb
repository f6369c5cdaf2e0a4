' Holds the remembered size, window state and option choices of the KB selection window and two
' SharePoint dialogs. Each group is read and written as strings under its own section name through
' ReadSettingFromRegistry and WriteSettingToRegistry. Callers fill the public fields with a Read
' method, let the form change them, then call the matching Save method.
#Region "Option Statements"
Option Strict On
Option Explicit On
#End Region

#Region "Imports"
#End Region
Public Class cUISettings
    Public SPListDialog_Width As Integer
    Public SPListDialog_Height As Integer

    Public SPSiteDialog_Width As Integer
    Public SPSiteDialog_Height As Integer

    Public SelectKB_Width As Integer
    Public SelectKB_Height As Integer
    Public SelectKB_WindowState As Integer
    Public SelectKB_SelectedFormat As Integer
    Public SelectKB_SendDirectly As Integer
    Public SelectKB_ArticleNaming As Integer
    ''' <summary>
    ''' Kept as raw text, so unlike the other SelectKB fields it cannot fail conversion on read.
    ''' </summary>
    Public SelectKB_SharePointList As String


    ''' <summary>
    ''' Each key falls back to the third argument when nothing is stored, e.g. Width "640", Height
    ''' "480", SelectedFormat "2". If a stored value is not numeric, CInt fails and On Error Resume
    ''' Next skips that assignment. The field then keeps its previous value (0 on a new instance,
    ''' not the default), and the remaining keys still load.
    ''' </summary>
    Public Sub ReadSelectKBUIValues()
        On Error Resume Next
        Me.SelectKB_SendDirectly = CInt(ReadSettingFromRegistry("SelectKBUI", "SendDirectly", "0"))
        Me.SelectKB_SelectedFormat = CInt(ReadSettingFromRegistry("SelectKBUI", "SelectedFormat", "2"))
        Me.SelectKB_ArticleNaming = CInt(ReadSettingFromRegistry("SelectKBUI", "ArticleNaming", "0"))
        Me.SelectKB_SharePointList = ReadSettingFromRegistry("SelectKBUI", "SharePointList", "")
        Me.SelectKB_WindowState = CInt(ReadSettingFromRegistry("SelectKBUI", "WindowState", "0"))
        Me.SelectKB_Width = CInt(ReadSettingFromRegistry("SelectKBUI", "Width", "640"))
        Me.SelectKB_Height = CInt(ReadSettingFromRegistry("SelectKBUI", "Height", "480"))
        ' Clears any swallowed error so it does not linger in Err for the caller.
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Uses the same section and key names as the Read method; renaming a key here would make the
    ''' next read fall back to its default.
    ''' </summary>
    Public Sub SaveSelectKBUIValues()
        On Error Resume Next
        WriteSettingToRegistry("SelectKBUI", "SendDirectly", CStr(Me.SelectKB_SendDirectly))
        WriteSettingToRegistry("SelectKBUI", "SelectedFormat", CStr(Me.SelectKB_SelectedFormat))
        WriteSettingToRegistry("SelectKBUI", "ArticleNaming", CStr(Me.SelectKB_ArticleNaming))
        WriteSettingToRegistry("SelectKBUI", "SharePointList", Me.SelectKB_SharePointList)
        WriteSettingToRegistry("SelectKBUI", "WindowState", CStr(Me.SelectKB_WindowState))
        WriteSettingToRegistry("SelectKBUI", "Width", CStr(Me.SelectKB_Width))
        WriteSettingToRegistry("SelectKBUI", "Height", CStr(Me.SelectKB_Height))
        Err.Clear()
    End Sub
    Public Sub ReadSPListDialogUIValues()
        On Error Resume Next
        Me.SPListDialog_Width = CInt(ReadSettingFromRegistry("SPListDialogUI", "Width", "530"))
        Me.SPListDialog_Height = CInt(ReadSettingFromRegistry("SPListDialogUI", "Height", "500"))
        Err.Clear()
    End Sub

    Public Sub SaveSPListDialogUIValues()
        On Error Resume Next
        WriteSettingToRegistry("SPListDialogUI", "Width", CStr(Me.SPListDialog_Width))
        WriteSettingToRegistry("SPListDialogUI", "Height", CStr(Me.SPListDialog_Height))
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Has its own section, so the site and list dialogs remember sizes separately even though they
    ''' share defaults.
    ''' </summary>
    Public Sub ReadSPSiteDialogUIValues()
        On Error Resume Next
        Me.SPSiteDialog_Width = CInt(ReadSettingFromRegistry("SPSiteDialogUI", "Width", "530"))
        Me.SPSiteDialog_Height = CInt(ReadSettingFromRegistry("SPSiteDialogUI", "Height", "500"))
        Err.Clear()
    End Sub

    Public Sub SaveSPSiteDialogUIValues()
        On Error Resume Next
        WriteSettingToRegistry("SPSiteDialogUI", "Width", CStr(Me.SPSiteDialog_Width))
        WriteSettingToRegistry("SPSiteDialogUI", "Height", CStr(Me.SPSiteDialog_Height))
        Err.Clear()
    End Sub
End Class
