''' <summary>
''' A recordset over the song database: Open reads the rows of a query, the default properties read
''' and write the fields of the current row, and Update writes the added and changed rows back to
''' the table with parameters of their values.
''' </summary>
Public Class clsSQLRecordset
    Private _Con As Mono.Data.Sqlite.SqliteConnection
    Private _Adapter As Mono.Data.Sqlite.SqliteDataAdapter
    Private _Table As DataTable
    Private _Pos As Integer

    Public Class Column
        Public Name As String
        Public Length As Integer
        Public Precision As Integer
        Public Scale As Integer
    End Class

    Public Sub New(ByVal Connection As Mono.Data.Sqlite.SqliteConnection)
        _Con = Connection
    End Sub

    Public Sub Open(ByVal SQL As String)
        _Adapter = New Mono.Data.Sqlite.SqliteDataAdapter(SQL, _Con)
        ' The builder writes the INSERT and UPDATE that Update needs from the query's key.
        Dim Builder As New Mono.Data.Sqlite.SqliteCommandBuilder(_Adapter)
        _Table = New DataTable
        _Adapter.Fill(_Table)
        _Pos = 0
    End Sub

    Public ReadOnly Property EOF() As Boolean
        Get
            Return _Pos >= _Table.Rows.Count
        End Get
    End Property

    Public ReadOnly Property RowCount() As Integer
        Get
            Return _Table.Rows.Count
        End Get
    End Property

    Public Sub MoveNext()
        _Pos += 1
    End Sub

    ''' <summary>
    ''' With NullAsEmpty an empty field reads as "", so that CStr and JunkText can take it.
    ''' </summary>
    Default Public Property Item(ByVal Field As String, Optional ByVal NullAsEmpty As Boolean = False) As Object
        Get
            Dim V As Object = _Table.Rows(_Pos)(Field)
            If NullAsEmpty AndAlso V Is DBNull.Value Then Return ""
            Return V
        End Get
        Set(ByVal Value As Object)
            _Table.Rows(_Pos)(Field) = Value
        End Set
    End Property

    Default Public Property Item(ByVal Index As Integer) As Object
        Get
            Return _Table.Rows(_Pos)(Index)
        End Get
        Set(ByVal Value As Object)
            _Table.Rows(_Pos)(Index) = Value
        End Set
    End Property

    Public ReadOnly Property Columns() As List(Of Column)
        Get
            Dim L As New List(Of Column)
            For Each C As DataColumn In _Table.Columns
                Dim Col As New Column
                Col.Name = C.ColumnName
                Col.Length = C.MaxLength
                L.Add(Col)
            Next
            Return L
        End Get
    End Property

    Public Sub AddNew()
        _Table.Rows.Add(_Table.NewRow())
        _Pos = _Table.Rows.Count - 1
    End Sub

    Public Sub UpdateRow()
        _Table.Rows(_Pos).EndEdit()
    End Sub

    Public Sub Update()
        _Adapter.Update(_Table)
    End Sub

    Public Sub Execute(ByVal SQL As String)
        Using Cmd As New Mono.Data.Sqlite.SqliteCommand(SQL, _Con)
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Close()
        If _Adapter IsNot Nothing Then _Adapter.Dispose()
        _Adapter = Nothing
        _Table = Nothing
    End Sub
End Class
