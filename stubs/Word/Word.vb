' Stand-in for Word as the code reaches it late-bound through CreateObject("Word.Application[.14|.12]").
' With no office suite here, a document is written in the plainest form of the asked format: its HTML
' for .doc/.htm, a one-part MIME archive for .mht, and for .pdf/.xps (which need a renderer) a plain
' placeholder file naming the document it stands for.
Imports System.Runtime.InteropServices

Namespace Word
    <ProgId("Word.Application")>
    Public Class Application
        Protected Ver As String = "14.0"
        Public Property Visible As Boolean
        Public ReadOnly Property version As String
            Get
                Return Ver
            End Get
        End Property
        Public ReadOnly Property Documents As New Documents
        Public Sub Quit(Optional SaveChanges As Object = Nothing)
        End Sub
    End Class

    <ProgId("Word.Application.14")>
    Public Class Application14
        Inherits Application
    End Class

    <ProgId("Word.Application.12")>
    Public Class Application12
        Inherits Application
        Public Sub New()
            Ver = "12.0"
        End Sub
    End Class

    Public Class Documents
        Public Function Open(FileName As Object) As Document
            Return New Document With {.Src = CStr(FileName), .Data = IO.File.ReadAllBytes(CStr(FileName))}
        End Function
    End Class

    ' An opened document; it has no fields or shapes, so there are no links to break.
    Public Class Document
        Friend Src As String, Data As Byte()
        Public ReadOnly Property Fields As Object() = {}
        Public ReadOnly Property Shapes As Object() = {}
        Public Sub UndoClear()
        End Sub
        Public Sub Close(Optional SaveChanges As Object = Nothing)
        End Sub
        Public Sub ExportAsFixedFormat(OutputFileName As String, ExportFormat As Integer, Optional OpenAfterExport As Boolean = False)
            SaveAs(OutputFileName, ExportFormat)
        End Sub

        ' FileFormat codes: 17 PDF, 18 XPS, 9 MHT; anything else (0 DOC, 10 HTML) gets the HTML itself.
        Public Sub SaveAs(FileName As Object, Optional FileFormat As Object = 0)
            Dim f = CStr(FileName)
            Select Case CInt(FileFormat)
                Case 17, 18
                    IO.File.WriteAllText(f, "Placeholder " & If(CInt(FileFormat) = 17, "PDF", "XPS") & " file (no renderer available): it stands for the document " & Src & vbCrLf)
                Case 9
                    IO.File.WriteAllText(f, "MIME-Version: 1.0" & vbCrLf & "Content-Type: text/html" & vbCrLf & "Content-Transfer-Encoding: base64" & vbCrLf &
                        "Content-Location: " & IO.Path.GetFileName(Src) & vbCrLf & vbCrLf & Convert.ToBase64String(Data, Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
                Case Else
                    IO.File.WriteAllBytes(f, Data)
            End Select
        End Sub
    End Class
End Namespace
