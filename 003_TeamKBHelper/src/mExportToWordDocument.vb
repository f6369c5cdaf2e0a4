''' <summary>
''' Converts an HTML file into output written by Word (document, filtered HTML, MHT, PDF or XPS) by
''' driving Word through late-bound COM. One Word instance is kept in the shared objWordApplication
''' and reused across calls. GetWordObject creates it on demand, and ShutdownWord or the
''' blnShutdownWord flag ends it. SaveOutlookItemToWordDocuments picks a target in the temp folder
''' and hands off to fncConvertRTF2WordDocuments. That function opens the HTML, embeds linked
''' pictures through EmbedImages, saves with retries, and then removes the source HTML and its
''' companion folders through subDeleteTempFilesFolder. Most failures are swallowed with On Error
''' Resume Next rather than raised to the caller.
''' </summary>
Public Module mExportToWordDocument
    ''' <summary>
    ''' Shared Word instance reused between conversions; Nothing means none has been started, or the
    ''' last one stopped responding and was dropped.
    ''' </summary>
    Public objWordApplication As Object
    Private Const PDF_XPS_ADDON_SETUP_URL = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"

    ''' <summary>
    ''' Values are passed straight to Word as its save-format argument, so they must match Word's
    ''' own format codes; fncConvertRTF2WordDocuments also maps each one to a file extension.
    ''' </summary>
    Public Enum typExportToFile
        wdFormatDocument = 0

        wdFormatFilteredHTML = 10
        wdFormatPDF = 17
        wdFormatMHT = 9
        wdFormatXPS = 18
    End Enum

    Public Sub ShutdownWord()
        On Error Resume Next
        If objWordApplication IsNot Nothing Then
            ' The 0 argument asks Word to quit without saving open documents; errors are ignored
            ' so that a Word process that has already exited does not stop the reference from
            ' being cleared.
            objWordApplication.Quit(0)
            objWordApplication = Nothing
        End If

        Err.Clear()
    End Sub

    Public Function GetWordObject() As Object
        On Error Resume Next
        ' Tries version-specific ProgIDs newest first, then the version-independent one; a failed
        ' CreateObject leaves oWord Nothing, which triggers the next attempt, and Nothing is
        ' returned if all three fail.
        Dim oWord As Object = CreateObject("Word.Application.14")
        Err.Clear()

        If oWord Is Nothing Then
            On Error Resume Next
            oWord = CreateObject("Word.Application.12")
            Err.Clear()
            If oWord Is Nothing Then
                On Error Resume Next
                oWord = CreateObject("Word.Application")
                Err.Clear()
            End If
        End If

        Err.Clear()
        Return oWord
    End Function

    ''' <summary>
    ''' strOutputFile is a base name without extension; the extension for wdSaveFormat is appended,
    ''' and the full saved path is returned when the save works.
    ''' </summary>
    Public Function fncConvertRTF2WordDocuments(ByVal strHTMLTempPath As String, ByVal strOutputFile As String, ByVal wdSaveFormat As Integer, Optional ByVal blnShutdownWord As Boolean = False) As String
        Dim strFileExt As String = ""
        Dim iVer As Integer
        Dim objWordDoc As Object

        Dim strWordVersion As String

        Dim strTempSaveFile As String = ""

        ' Setting Visible probes whether the cached instance is still alive; if the call fails the
        ' reference is dropped so a fresh instance is created just below.
        If objWordApplication IsNot Nothing Then
            On Error Resume Next
            objWordApplication.Visible = False
            If Err.Number <> 0 Then
                objWordApplication = Nothing
                Err.Clear()
            End If
        End If

        On Error Resume Next
        If objWordApplication Is Nothing Then
            objWordApplication = GetWordObject()
        End If
        ' When Word cannot be started, the input HTML is still deleted so it does not linger, and
        ' the result is the string form of False instead of a path.
        If Err.Number = 429 Or objWordApplication Is Nothing Then
            My.Computer.FileSystem.DeleteFile(strHTMLTempPath)
            fncConvertRTF2WordDocuments = CStr(False)
            Err.Clear()
            Exit Function
        End If

        ' A format value outside these five cases leaves strFileExt empty, so the output name gets
        ' no extension.
        Select Case (wdSaveFormat)
            Case typExportToFile.wdFormatPDF
                strFileExt = ".pdf"
            Case typExportToFile.wdFormatFilteredHTML
                strFileExt = ".htm"
            Case typExportToFile.wdFormatDocument
                strFileExt = ".doc"
            Case typExportToFile.wdFormatMHT
                strFileExt = ".mht"
            Case typExportToFile.wdFormatXPS
                strFileExt = ".xps"
        End Select

        ' From here unexpected errors jump to CatchException, which reports them and then resumes
        ' at CloseWordDoc so the document is still closed and temp files removed.
        On Error GoTo CatchException

        strWordVersion = objWordApplication.version

        ' The major version is the text before the first dot: for "12.0" InStr gives 3,
        ' Mid(...,1,2) gives "12", so iVer = 12; it is used only to choose the PDF/XPS message.
        iVer = Mid(strWordVersion, 1, InStr(strWordVersion, ".") - 1)

        If My.Computer.FileSystem.FileExists(strHTMLTempPath) Then
            On Error Resume Next
            objWordDoc = objWordApplication.Documents.Open(strHTMLTempPath)
            Err.Clear()
            If objWordDoc IsNot Nothing Then
                ' Pictures are embedded before saving so the output keeps its images after
                ' subDeleteTempFilesFolder deletes the temp files folder beside the HTML.
                EmbedImages(objWordDoc)

                On Error Resume Next
                ' The loop repeats only when error 9105 has produced a shorter file name to retry
                ' with; every other outcome leaves it through Exit While or the jump to
                ' CatchException.
                While 1
                    strTempSaveFile = strOutputFile & strFileExt
                    ' A file left under this name by an earlier export would pass for this save.
                    If My.Computer.FileSystem.FileExists(strTempSaveFile) Then My.Computer.FileSystem.DeleteFile(strTempSaveFile)
                    ' PDF and XPS are first written with ExportAsFixedFormat; if that fails the
                    ' error is cleared and SaveAs with the same format is tried as a fallback.
                    If wdSaveFormat = typExportToFile.wdFormatPDF Or wdSaveFormat = typExportToFile.wdFormatXPS Then
                        On Error Resume Next
                        objWordDoc.ExportAsFixedFormat(strTempSaveFile, wdSaveFormat, False)
                        If Err.Number <> 0 Then
                            Err.Clear()
                        Else
                            Exit While
                        End If
                    End If

                    On Error Resume Next
                    objWordDoc.SaveAs(strTempSaveFile, wdSaveFormat)

                    ' Success is judged by whether the output file exists, not by Err, so all the
                    ' error branches below run only when no file appeared.
                    If Not My.Computer.FileSystem.FileExists(strTempSaveFile) Then
                        ' When a PDF or XPS save fails with error 4198, the user is told the
                        ' format needs extra support, and the download offer is made only when
                        ' iVer is 12.
                        If Err.Number = 4198 And (strFileExt = ".pdf" Or strFileExt = ".xps") Then
                            Dim ires As MsgBoxResult
                            If iVer = 12 Then
                                ires = MsgBox("To save to PDF/XPS format, you need to download and install the " & vbNewLine & _
                                    "'Microsoft Save as PDF or XPS for 2007 Microsoft Office add-in' to your system!" & vbNewLine & vbNewLine & _
                                    "Do you want to download it now from Microsoft website?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Team KnowledgeBase Helper")
                                If ires = MsgBoxResult.Yes Then
                                    On Error Resume Next
                                    Process.Start(PDF_XPS_ADDON_SETUP_URL)
                                    Err.Clear()
                                End If
                            Else
                                MsgBox("You need to have Microsoft Word 2007/2010 installed to support PDF/XPS format!", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "Team KnowledgeBase Helper")
                            End If

                            ' An empty result tells the caller that nothing was saved.
                            strTempSaveFile = ""
                            Exit While
                        ElseIf Err.Number = 9105 Then
                            Err.Clear()
                            Dim strDirectory As String
                            Dim strFileName As String
                            ' Truncates the base name to 8 characters, e.g. "QuarterlyReport"
                            ' becomes "Quarterl", and retries. A name no longer than that (or empty)
                            ' ends the loop.
                            strDirectory = fncGetFolderPath(strOutputFile)
                            strFileName = fncGetFileName(strOutputFile)
                            If Len(strFileName) > 8 Then
                                strFileName = Left$(strFileName, 8)
                            End If

                            If strFileName <> fncGetFileName(strOutputFile) Then
                                strOutputFile = fncClearEndSlash(strDirectory) & "\" & strFileName
                            Else
                                Exit While
                            End If
                        ElseIf Err.Number = 4198 Then
                            Err.Clear()
                            If Not My.Computer.FileSystem.FileExists(strTempSaveFile) Then
                                strTempSaveFile = ""
                            End If
                            Exit While
                        ElseIf Err.Number <> 0 Then
                            If Not My.Computer.FileSystem.FileExists(strTempSaveFile) Then
                                strTempSaveFile = ""
                                GoTo CatchException
                            Else
                                Err.Clear()
                            End If
                            Exit While
                        Else
                            Exit While
                        End If
                    Else
                        Exit While
                    End If
                End While

                Err.Clear()
            End If
        Else
            ' With no input file the function returns at once, skipping the close and cleanup
            ' steps, and the result stays at its default Nothing.
            Exit Function
        End If
CloseWordDoc:
        ' Reached both on the normal path and through Resume after an error; the 0 argument
        ' discards changes so Word shows no save prompt.
        objWordDoc.Close(0)
        If blnShutdownWord Then
            objWordApplication.Quit(0)
            objWordApplication = Nothing
        End If
        objWordDoc = Nothing

        ' The source HTML and its companion folders are deleted whether or not the save succeeded.
        subDeleteTempFilesFolder(strHTMLTempPath)

        fncConvertRTF2WordDocuments = strTempSaveFile
        Exit Function
CatchException:
        ' The error is reported and then cleared, and Resume sends control back through the
        ' close-and-cleanup path rather than leaving Word holding the document.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.ConvertRTF2WordDocuments")
        Err.Clear()
        Resume CloseWordDoc
    End Function

    ''' <summary>
    ''' Returns the converted file's path, or strHTMLTempPath unchanged for filtered HTML, because
    ''' that input needs no conversion.
    ''' </summary>
    Public Function SaveOutlookItemToWordDocuments(ByVal strHTMLTempPath As String, ByVal intFormatIndex As Integer, ByVal strOutputFileName As String) As String
        Dim strTempFile As String = ""
        On Error GoTo CatchException

        ' Output is written to the temp folder under the given name. An existing file there is
        ' deleted first; the one with the format's extension is deleted before saving, so the
        ' existence check after saving reflects this run.
        strTempFile = fncClearEndSlash(fncGetTempPath()) & "\" & strOutputFileName
        On Error Resume Next
        If My.Computer.FileSystem.FileExists(strTempFile) Then
            My.Computer.FileSystem.DeleteFile(strTempFile)
        End If
        ' If an old file cannot be removed, the function stops here and its result stays Nothing.
        If Err.Number <> 0 Then
            Err.Clear()
            Exit Function
        End If

        If strTempFile <> "" Then
            If intFormatIndex <> typExportToFile.wdFormatFilteredHTML Then
                If My.Computer.FileSystem.FileExists(strHTMLTempPath) Then
                    ' True shuts Word down after this single conversion, so no instance stays open
                    ' between calls made through this path.
                    SaveOutlookItemToWordDocuments = fncConvertRTF2WordDocuments(strHTMLTempPath, strTempFile, intFormatIndex, True)
                End If
            Else
                SaveOutlookItemToWordDocuments = strHTMLTempPath
            End If
        End If

        Exit Function
CatchException:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.SaveOutlookItemToWordDocuments")
    End Function

    ''' <summary>
    ''' For a source path ending in item.htm, the targets are that file, a folder item.htm_files
    ''' beside it, and a directory named item.htm beside it. Each delete ignores its own errors, so
    ''' a missing item does not stop the others.
    ''' </summary>
    Public Sub subDeleteTempFilesFolder(ByVal strHTMLRawPath As String)
        Dim objFileInfo As IO.FileInfo
        Dim strName As String = ""
        Dim strTempFolder As String
        Dim strTempOutputPath As String
        On Error Resume Next
        objFileInfo = My.Computer.FileSystem.GetFileInfo(strHTMLRawPath)

        If objFileInfo IsNot Nothing Then
            strName = objFileInfo.Name
        End If
        strTempFolder = strName & "_files"
        ' The folder part is everything up to and including the last backslash, passed through
        ' fncClearEndSlash before the name is joined with a single backslash.
        strTempFolder = fncClearEndSlash(Left$(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strTempFolder

        strTempOutputPath = fncClearEndSlash(Left$(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strName

        On Error Resume Next
        My.Computer.FileSystem.DeleteFile(strHTMLRawPath)
        Err.Clear()

        On Error Resume Next
        My.Computer.FileSystem.DeleteDirectory(strTempFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Err.Clear()

        On Error Resume Next
        My.Computer.FileSystem.DeleteDirectory(strTempOutputPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Turns linked pictures, both field-based and shape-based, into pictures stored inside the
    ''' document and breaks their links, so the saved output does not depend on the external image
    ''' files.
    ''' </summary>
    Private Sub EmbedImages(ByRef ActiveDocument As Object)
        Dim oField As Object, oShape As Object

        On Error Resume Next
        For Each oField In ActiveDocument.Fields
            If oField.Type = 67 Then 'LINKEDIMAGE
                oField.LinkFormat.SavePictureWithDocument = True
                oField.LinkFormat.BreakLink()
                ActiveDocument.UndoClear()
            End If
        Next

        For Each oShape In ActiveDocument.Shapes
            ' Shapes whose LinkFormat is Nothing are skipped; errors from shapes that reject these
            ' calls are ignored by On Error Resume Next.
            If oShape.LinkFormat Is Nothing = False Then
                oShape.LinkFormat.SavePictureWithDocument = True
                oShape.LinkFormat.BreakLink()
                ActiveDocument.UndoClear()
            End If
        Next

        Err.Clear()
        oField = Nothing
        oShape = Nothing
        Exit Sub
    End Sub
End Module
