' Stand-in for Microsoft Word's automation objects (Word can't run here), with only the members
' that 开始考试 calls. It shows no window. SaveAs writes Word's flat XML package of the document
' through DocumentFormat.OpenXml.
Imports DocumentFormat.OpenXml.Packaging
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Word
    Public Enum WdSaveFormat
        wdFormatFlatXML = 19
    End Enum

    Public Enum WdWindowState
        wdWindowStateNormal = 0
    End Enum

    <ProgId("Word.Application")>
    Public Class Application
        Public Property Visible As Boolean
        Public Property WindowState As WdWindowState
        Public Property Top As Integer
        Public Property Left As Integer
        Public Property Width As Integer
        Public Property Height As Integer
        Public ReadOnly Property Documents As New Documents()

        Public Sub Quit()
            Documents.Clear()
        End Sub
    End Class

    Public Class Documents
        Inherits OpenFiles(Of Document)

        Public Function Open(FileName As Object) As Document
            Return Add(New Document(FileName))
        End Function
    End Class

    Public Class Document
        Inherits OpenFile

        Friend Sub New(FileName As String)
            MyBase.New(FileName)
        End Sub

        Public Sub SaveAs(FileName As Object, Optional FileFormat As Object = Nothing)
            ' Any FileFormat other than wdFormatFlatXML, an omitted one included, throws here,
            ' while Word saves in many formats and without FileFormat keeps the document's own
            ' format.
            If FileFormat <> WdSaveFormat.wdFormatFlatXML Then
                Throw New NotSupportedException("Word stand-in: only wdFormatFlatXML is written")
            End If
            Using doc = WordprocessingDocument.Open(New MemoryStream(Bytes), False)
                doc.ToFlatOpcDocument().Save(FileName)
            End Using
        End Sub
    End Class
End Namespace
