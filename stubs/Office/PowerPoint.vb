' Stand-in for Microsoft PowerPoint's automation objects (PowerPoint can't run here), with only
' the members that 开始考试 calls. It shows no window. SaveAs writes the flat XML package of the
' presentation through DocumentFormat.OpenXml.
Imports DocumentFormat.OpenXml.Packaging
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint
    Public Enum PpSaveAsFileType
        ppSaveAsXMLPresentation = 34
    End Enum

    Public Enum PpWindowState
        ppWindowNormal = 1
    End Enum

    <ProgId("PowerPoint.Application")>
    Public Class Application
        Public Property Visible As MsoTriState
        Public Property WindowState As PpWindowState
        Public Property Top As Single
        Public Property Left As Single
        Public Property Width As Single
        Public Property Height As Single
        Public ReadOnly Property Presentations As New Presentations()

        Public Sub Quit()
            Presentations.Clear()
        End Sub
    End Class

    Public Class Presentations
        Inherits OpenFiles(Of Presentation)

        Public Function Open(FileName As String) As Presentation
            Return Add(New Presentation(FileName))
        End Function
    End Class

    Public Class Presentation
        Inherits OpenFile

        Friend Sub New(FileName As String)
            MyBase.New(FileName)
        End Sub

        ''' <summary>
        ''' Only ppSaveAsXMLPresentation is accepted and EmbedTrueTypeFonts is ignored, unlike
        ''' PowerPoint, which writes many formats.
        ''' </summary>
        Public Sub SaveAs(FileName As String, FileFormat As PpSaveAsFileType, Optional EmbedTrueTypeFonts As MsoTriState = MsoTriState.msoTriStateMixed)
            If FileFormat <> PpSaveAsFileType.ppSaveAsXMLPresentation Then
                Throw New NotSupportedException("PowerPoint stand-in: only ppSaveAsXMLPresentation is written")
            End If
            Using doc = PresentationDocument.Open(New MemoryStream(Bytes), False)
                doc.ToFlatOpcDocument().Save(FileName)
            End Using
        End Sub
    End Class
End Namespace
