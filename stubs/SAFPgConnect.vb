' Stand-in for the host program's database: runs the host's object requests on PostgreSQL through Npgsql.
Imports Npgsql

Namespace SAFTypeLibNET
    ''' <summary>The host's connection; it is its own Parent, which opens objects and statements.</summary>
    Public Class SAFPgConnect
        Implements ISAFConnect, ISAFDatabase

        Private ReadOnly ConnectionString As String

        Public Sub New(ConnectionString As String)
            Me.ConnectionString = ConnectionString
        End Sub

        Public ReadOnly Property Parent As ISAFDatabase Implements ISAFConnect.Parent
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Source is a host object type, read from its table, or a whole select statement, run as it
        ''' is. Returns Nothing when the statement fails.
        ''' </summary>
        Public Function InitObject(Source As String, Fields As String, Filter As String, Order As String, RecordSetType As SAFRecordSetType) As ISAFObject Implements ISAFDatabase.InitObject
            Dim IsStatement As Boolean = Source.TrimStart().StartsWith("select", StringComparison.OrdinalIgnoreCase)
            Dim Sql As String = Source
            If Not IsStatement Then
                Sql = "select " & If(Fields = "", "*", Fields) & " from " & Source & If(Filter = "", "", " where " & Filter) & If(Order = "", "", " order by " & Order)
            End If
            Try
                Using Connection As New NpgsqlConnection(ConnectionString), Command As New NpgsqlCommand(Sql, Connection)
                    Connection.Open()
                    Using Reader = Command.ExecuteReader()
                        Dim Names(Reader.FieldCount - 1) As String
                        For i = 0 To Reader.FieldCount - 1
                            Names(i) = Reader.GetName(i)
                        Next
                        Dim Rows As New List(Of Object())
                        While Reader.Read()
                            Dim Row(Reader.FieldCount - 1) As Object
                            Reader.GetValues(Row)
                            Rows.Add(Row)
                        End While
                        Return New SAFPgObject(Me, If(IsStatement, "", Source), Names, Rows)
                    End Using
                End Using
            Catch ex As PostgresException
                Return Nothing
            End Try
        End Function

        ''' <summary>The value stored in saf_useroption, else DefaultValue.</summary>
        Public Function GetUserOption(User As Integer, Section As String, Name As String, DefaultValue As Object) As Object Implements ISAFConnect.GetUserOption
            Using Connection As New NpgsqlConnection(ConnectionString), Command As New NpgsqlCommand("select value from saf_useroption where userid=@user and section=@section and name=@name", Connection)
                Command.Parameters.AddWithValue("user", User)
                Command.Parameters.AddWithValue("section", Section)
                Command.Parameters.AddWithValue("name", Name)
                Connection.Open()
                Dim Value As Object = Command.ExecuteScalar()
                Return If(Value Is Nothing OrElse IsDBNull(Value), DefaultValue, Value)
            End Using
        End Function
    End Class

    ''' <summary>The rows read, with a current row; NULL is given as Nothing.</summary>
    Public Class SAFPgObject
        Implements ISAFObject

        Private ReadOnly Connect As ISAFConnect
        Private ReadOnly TypeName As String
        Private ReadOnly Names() As String
        Private ReadOnly Rows As List(Of Object())
        Private Position As Integer

        Public Sub New(Connect As ISAFConnect, TypeName As String, Names() As String, Rows As List(Of Object()))
            Me.Connect = Connect
            Me.TypeName = TypeName
            Me.Names = Names
            Me.Rows = Rows
        End Sub

        Public ReadOnly Property SAFConnect As ISAFConnect Implements ISAFObject.SAFConnect
            Get
                Return Connect
            End Get
        End Property

        Public ReadOnly Property SAFType As String Implements ISAFObject.SAFType
            Get
                Return TypeName
            End Get
        End Property

        Public ReadOnly Property Field(Name As String) As Object Implements ISAFObject.Field
            Get
                Dim Index As Integer = Array.FindIndex(Names, Function(Column) String.Equals(Column, Name, StringComparison.OrdinalIgnoreCase))
                If Index < 0 Then Throw New ArgumentException("No field " & Name)
                Dim Value As Object = Rows(Position)(Index)
                Return If(IsDBNull(Value), Nothing, Value)
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements ISAFObject.Count
            Get
                Return Rows.Count
            End Get
        End Property

        Public Sub FirstRec() Implements ISAFObject.FirstRec
            Position = 0
        End Sub

        Public Sub NextRec() Implements ISAFObject.NextRec
            Position += 1
        End Sub

        Public ReadOnly Property EOF As Boolean Implements ISAFObject.EOF
            Get
                Return Position >= Rows.Count
            End Get
        End Property
    End Class
End Namespace
