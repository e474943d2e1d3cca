' Stand-in for the parts of the Office object model that Word, Excel and PowerPoint share
' (Office can't run here). An Office program keeps the files it has open in a collection that is
' indexed from 1; with nothing open, indexing fails as it does in Office.
Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
        msoTriStateMixed = -2
    End Enum

    Public MustInherit Class OpenFiles(Of T As OpenFile)
        Private ReadOnly files As New List(Of T)

        Default Public ReadOnly Property Item(Index As Object) As T
            Get
                Return files(CInt(Index) - 1)
            End Get
        End Property

        Protected Function Add(file As T) As T
            file.Owner = files
            files.Add(file)
            Return file
        End Function

        ''' <summary>Quit: the program drops every file it has open.</summary>
        Friend Sub Clear()
            files.Clear()
        End Sub
    End Class

    ''' <summary>An open file: what the file held when it was opened.</summary>
    Public MustInherit Class OpenFile
        Friend Owner As System.Collections.IList
        Protected ReadOnly Bytes As Byte()

        Protected Sub New(FileName As String)
            Bytes = File.ReadAllBytes(FileName)
        End Sub

        ''' <summary>Nothing is edited here, so there is nothing new to write.</summary>
        Public Sub Save()
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing)
            Owner.Remove(Me)
        End Sub
    End Class
End Namespace
