' Stand-in for the Access database engine (ACE OLEDB) behind System.Data.OleDb, which can't run
' here: Mono's own OleDbConnection fails as it is made. It is compiled into the program, where a
' type of the program's own source wins over the framework's. The database file is a DataSet XML
' document: one element per row, named after its table, with the row's columns as attributes in
' column order. It answers only "Select * From <table>".
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Public Property ConnectionString As String

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Friend ReadOnly Property DataSource As String
            Get
                Return Regex.Match(ConnectionString, "Data source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim()
            End Get
        End Property

        Public Sub Open()
            If Not IO.File.Exists(DataSource) Then
                Throw New IO.FileNotFoundException("数据库文件不存在", DataSource)
            End If
        End Sub

        ''' <summary>Open holds nothing: each Fill reads the file anew.</summary>
        Public Sub Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly selectCommandText As String
        Private ReadOnly selectConnection As OleDbConnection

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            Me.selectCommandText = selectCommandText
            Me.selectConnection = selectConnection
        End Sub

        Public Function Fill(dataTable As DataTable) As Integer
            Dim query = Regex.Match(selectCommandText, "^\s*Select\s+\*\s+From\s+(\w+)\s*$", RegexOptions.IgnoreCase)
            If Not query.Success Then
                Throw New NotSupportedException("只支持 Select * From <表>: " & selectCommandText)
            End If
            Dim data As New DataSet()
            Using file = IO.File.OpenRead(selectConnection.DataSource)
                data.ReadXml(file)
            End Using
            dataTable.Merge(data.Tables(query.Groups(1).Value))
            Return dataTable.Rows.Count
        End Function
    End Class
End Namespace
