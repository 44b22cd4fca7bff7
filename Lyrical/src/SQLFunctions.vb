' Gathers database helpers: copying the rows of one recordset into another, listing and sizing SQL
' Server column types, opening SQL Server, Jet and SQLite connections, and showing a "PLEASE WAIT"
' window. InitSQLAnx, ShowSQLAnx and HideSQLAnx share the module-level SqlAnxForm. ShowSQLAnx
' builds the form itself when it cannot use it, so no call order is required. SQLDataType pairs a
' type name with a default length, precision and scale, plus flags that decide which of those a
' caller may change.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Module SQLFunctions
    ''' <summary>
    ''' Copies rows from SRC's current position to its end, matching columns by index, so DST needs
    ''' at least as many columns in the same order. On success both recordsets are closed and True
    ''' is returned. Any exception returns False, neither recordset is closed here, and rows added
    ''' before the failure stay in DST.
    ''' </summary>
    Public Function CopySQLRecordset(ByVal SRC As clsSQLRecordset, ByVal DST As clsSQLRecordset) As Boolean
        Dim I As Integer

        Try
            While SRC.EOF = False
                DST.AddNew()
                For I = 0 To SRC.Columns.Count - 1
                    DST(I) = SRC(I)
                Next
                DST.UpdateRow()
                SRC.MoveNext()
            End While
            SRC.Close()
            DST.Update()
            DST.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a new list of 22 type names each call, sorted alphabetically by ArrayList.Sort;
    ''' image, sql_variant and uniqueidentifier, which SQLDataType also knows, are not among them.
    ''' </summary>
    Public Function SQLDataTypes() As ArrayList
        Dim L As New ArrayList

        L.Add("char")
        L.Add("varchar")
        L.Add("nchar")
        L.Add("nvarchar")
        L.Add("ntext")
        L.Add("text")
        L.Add("timestamp")
        L.Add("datetime")
        L.Add("smalldatetime")
        L.Add("money")
        L.Add("smallmoney")
        L.Add("binary")
        L.Add("varbinary")
        L.Add("decimal")
        L.Add("numeric")
        L.Add("float")
        L.Add("real")
        L.Add("bigint")
        L.Add("int")
        L.Add("smallint")
        L.Add("tinyint")
        L.Add("bit")
        L.Sort()
        Return L

    End Function
    ''' <summary>
    ''' Names match case-insensitively through LCase, and a type not listed falls out of the Select
    ''' and returns the Integer default 0, so "INT" gives 0 and "Float" gives 53.
    ''' </summary>
    Public Function SqlTypePrecision(ByVal SQLType As String) As Integer

        Select Case LCase(SQLType)
            Case "numeric", "decimal"
                Return 18
            Case "float"
                Return 53
            Case "real"
                Return 24

        End Select

    End Function
    ''' <summary>
    ''' Every type other than numeric and decimal also gets the Integer default, so the result is 0
    ''' for any input.
    ''' </summary>
    Public Function SqlTypeScale(ByVal SQLType As String) As Integer
        Select Case LCase(SQLType)
            Case "numeric", "decimal"
                Return 0
        End Select
    End Function
    Public Function SqlTypeLength(ByVal SQLType As String) As Integer

    End Function
    ''' <summary>
    ''' Exceptions are swallowed, not raised, so a caller learns of a failure only from con, which
    ''' is then disposed or still Nothing; con.State shows whether it opened.
    ''' </summary>
    Public Sub InitCon(ByRef con As SqlConnection, ByVal Server As String, ByVal DB As String, ByVal User As String, ByVal Pwd As String, Optional ByVal Port As Integer = 1433, Optional ByVal Timeout As Integer = 15)
        Dim ConString As String

        Try

            ' Server and Port are joined as "server,port", the form SqlClient reads as a TCP port,
            ' and Network Library=DBMSSOCN selects TCP/IP; Server "db1" with the default Port
            ' gives "Data Source=db1,1433".
            ConString = "Persist Security Info=False;database=" & DB & ";Data Source=" & Server & "," & Port & ";Network Library=DBMSSOCN;User ID=" & User & ";pwd=" & Pwd & ";Connect Timeout=" & Timeout

            con = New SqlConnection(ConString)
            con.Open()
        Catch ex As Exception
            ' The inner Try covers the case where the constructor itself threw and con is still
            ' Nothing, because Dispose would then raise a second exception.
            Try
                con.Dispose()
            Catch
            End Try

        End Try

    End Sub
    ''' <summary>
    ''' Opens con on a Jet database file and handles errors the same way as the SQL Server overload:
    ''' it disposes con and raises nothing.
    ''' </summary>
    Public Sub InitCon(ByRef con As OleDbConnection, ByVal FileName As String, ByVal User As String, ByVal Pwd As String, Optional ByVal Timeout As Integer = 15)
        Dim ConString As String

        Try

            ConString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName & ";User Id=" & User & ";Password=" & Pwd & ";"

            con = New OleDbConnection(ConString)
            con.Open()
        Catch ex As Exception
            Try
                con.Dispose()
            Catch
            End Try

        End Try


    End Sub
    ''' <summary>
    ''' The same for an SQLite file through Mono.Data.Sqlite, which stands in for Jet where Mono runs
    ''' the program. A missing file fails as it does under Jet instead of being created empty; SQLite
    ''' has no users, so User and Pwd are not used.
    ''' </summary>
    Public Sub InitCon(ByRef con As Mono.Data.Sqlite.SqliteConnection, ByVal FileName As String, ByVal User As String, ByVal Pwd As String, Optional ByVal Timeout As Integer = 15)
        Try
            con = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & FileName & ";FailIfMissing=True;Default Timeout=" & Timeout)
            con.Open()
        Catch ex As Exception
            Try
                con.Dispose()
            Catch
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Stays Nothing until InitSQLAnx first runs; each later InitSQLAnx call replaces it with a new
    ''' form.
    ''' </summary>
    Private SqlAnxForm As Form
    ''' <summary>
    ''' Builds a yellow tool window with no control box, centred on screen and kept above other
    ''' windows, holding one label docked to fill it, and shows it at once.
    ''' </summary>
    Public Sub InitSQLAnx()
        Dim LO As Label

        SqlAnxForm = New Form

        With SqlAnxForm


            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            .StartPosition = Windows.Forms.FormStartPosition.CenterScreen
            .BackColor = System.Drawing.Color.Yellow
            .ControlBox = False
            .TopMost = True

            LO = New Label

            With LO
                .Font = New Font("Courier new", 30, FontStyle.Bold)
                .Text = "PLEASE WAIT"
                .Dock = DockStyle.Fill
                .BorderStyle = BorderStyle.Fixed3D
                .TextAlign = ContentAlignment.MiddleCenter


            End With

            .Controls.Add(LO)
            .Visible = True
            ' Refresh paints the form now instead of waiting for the message loop, so the text
            ' appears even if the caller goes straight into blocking work on the same thread.
            .Refresh()

        End With

    End Sub
    Public Sub ShowSQLAnx()
        Try
            If SqlAnxForm.Visible = False Then
                SqlAnxForm.Visible = True
                SqlAnxForm.Refresh()
            End If
        Catch ex As Exception
            ' Reaching here means SqlAnxForm could not be used, for instance because it is still
            ' Nothing before any InitSQLAnx call, so a fresh form is built and shown.
            InitSQLAnx()
        End Try

    End Sub
    Public Sub HideSQLAnx()
        Try
            ' Any exception, such as the form not existing yet, is ignored, so hiding is harmless
            ' before the form has been created.
            SqlAnxForm.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A property setter whose Change flag is False drops the value silently and raises no error.
    ''' </summary>
    Public Class SQLDataType
        Private _Name As String
        Private _Length As Integer
        Private _Precision As Integer
        Private _Scale As Integer
        Private _ChangeLength As Boolean
        Private _ChangePrecision As Boolean
        Private _ChangeScale As Boolean
        Public Sub New(ByVal DataType As String)
            _Name = DataType

            ' Names match case-insensitively, and an unknown name leaves length, precision and
            ' scale at 0 with all three flags False. "decimal" gives 9, 18 and 0 with precision
            ' and scale settable, while "numeric" has the same numbers but also lets length
            ' change.
            Select Case LCase(DataType)
                Case "bigint"
                    SetParams(8, 19, 0)
                Case "binary"
                    SetParams(50, 0, 0, True)
                Case "bit"
                    SetParams(1, 0, 0)
                Case "char"
                    SetParams(10, 0, 0, True)
                Case "datetime"
                    SetParams(8, 0, 0)
                Case "decimal"
                    SetParams(9, 18, 0, False, True, True)
                Case "float"
                    SetParams(8, 53, 0)
                Case "int"
                    SetParams(4, 10, 0)
                Case "image"
                    SetParams(16, 0, 0)
                Case "money"
                    SetParams(8, 19, 4)
                Case "nchar"
                    SetParams(24, 0, 0, True)
                Case "ntext"
                    SetParams(16, 0, 0)
                Case "numeric"
                    SetParams(9, 18, 0, True, True, True)
                Case "nvarchar"
                    SetParams(50, 0, 0, True)
                Case "real"
                    SetParams(4, 24, 0)
                Case "smalldatetime"
                    SetParams(4, 0, 0)
                Case "smallint"
                    SetParams(2, 5, 0)
                Case "smallmoney"
                    SetParams(4, 10, 4)
                Case "sql_variant"
                    SetParams(0, 0, 0)
                Case "text"
                    SetParams(16, 0, 0)
                Case "timestamp"
                    SetParams(8, 0, 0)
                Case "tinyint"
                    SetParams(1, 3, 0)
                Case "uniqueidentifier"
                    SetParams(16, 0, 0)
                Case "varbinary"
                    SetParams(50, 0, 0, True)
                Case "varchar"
                    SetParams(50, 0, 0, True)

            End Select

        End Sub
        ''' <summary>
        ''' Passes the column's Name to the type constructor to set the flags, then copies the
        ''' column's Length, Precision and Scale straight into the fields, bypassing the flag checks
        ''' in the setters.
        ''' </summary>
        Public Sub New(ByVal TableColumn As clsSQLRecordset.Column)
            MyClass.New(TableColumn.Name)
            _Length = TableColumn.Length
            _Precision = TableColumn.Precision
            _Scale = TableColumn.Scale
        End Sub
        ''' <summary>
        ''' Arguments are length, precision and scale, then the three flags in that same order, each
        ''' flag False when left out.
        ''' </summary>
        Private Sub SetParams(ByVal L As Integer, ByVal P As Integer, ByVal S As Integer, Optional ByVal cL As Boolean = False, Optional ByVal cP As Boolean = False, Optional ByVal cS As Boolean = False)
            _Length = L
            _Precision = P
            _Scale = S
            _ChangeLength = cL
            _ChangePrecision = cP
            _ChangeScale = cS
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property
        Public Property Length As Integer
            Get
                Return _Length
            End Get
            Set(ByVal Value As Integer)
                ' With ChangeLength False, as for "int", assigning 100 is ignored and Length still
                ' reads 4.
                If _ChangeLength Then _Length = Value
            End Set
        End Property
        Public Property Precision As Integer
            Get
                Return _Precision
            End Get
            Set(ByVal Value As Integer)
                If _ChangePrecision Then _Precision = Value
            End Set
        End Property
        Public Property Scale As Integer
            Get
                Return _Scale
            End Get
            Set(ByVal Value As Integer)
                If _ChangeScale Then _Scale = Value
            End Set
        End Property
        Public ReadOnly Property ChangeLength As Boolean
            Get
                Return _ChangeLength
            End Get
        End Property
        Public ReadOnly Property ChangePrecision As Boolean
            Get
                Return _ChangePrecision
            End Get
        End Property
        Public ReadOnly Property ChangeScale As Boolean
            Get
                Return _ChangeScale
            End Get
        End Property

    End Class
End Module
