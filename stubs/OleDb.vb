' Stand-in for the Access database engine (ACE OLE DB provider), which this machine lacks: the
' System.Data.OleDb members that the program calls, handing the work on to SQLite through
' Mono.Data.Sqlite. Each database is an SQLite file at the path that Data Source names; the password
' is ignored. Windows builds leave this file out and keep the real provider.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As Guid = Guid.NewGuid()
    End Class

    Public Class OleDbConnection
        Private _sqlite As SqliteConnection

        Public Sub New(ByVal cadena As String)
            ConnectionString = cadena
            DataSource = Regex.Match(cadena, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
        End Sub

        Public ReadOnly Property ConnectionString As String
        ' The path as the connection string writes it.
        Public ReadOnly Property DataSource As String

        Public ReadOnly Property State As ConnectionState
            Get
                If _sqlite Is Nothing Then Return ConnectionState.Closed
                Return _sqlite.State
            End Get
        End Property

        Friend ReadOnly Property Sqlite As SqliteConnection
            Get
                Return _sqlite
            End Get
        End Property

        Public Sub Open()
            Dim ruta As String = DataSource.Replace("\", "/")
            ' Access fails on a file that is not there; SQLite would make a new one.
            If Not File.Exists(ruta) Then Throw New FileNotFoundException("No se encuentra la base de datos", ruta)
            If _sqlite Is Nothing Then _sqlite = New SqliteConnection("Data Source=" & ruta)
            _sqlite.Open()
        End Sub

        Public Sub Close()
            If _sqlite IsNot Nothing Then _sqlite.Close()
        End Sub

        ' The user tables of the file, in a TABLE_NAME column, whatever the restrictions.
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            Dim comando As New OleDbCommand("select name as TABLE_NAME from sqlite_master where type = 'table' and name not like 'sqlite_%'", Me)
            Dim tablas As New DataTable
            Using lector As SqliteDataReader = comando.Preparar().ExecuteReader()
                OleDbDataReader.Cargar(lector, tablas)
            End Using
            Return tablas
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Valores As New List(Of Object)

        ' OleDb binds its ? placeholders by position, whatever the name.
        Public Sub AddWithValue(ByVal nombre As String, ByVal valor As Object)
            Valores.Add(valor)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal consulta As String, ByVal conexion As OleDbConnection)
            CommandText = consulta
            Connection = conexion
        End Sub

        ' Access SQL to SQLite: "select top N ..." becomes "select ... limit N".
        Friend Function Preparar(Optional ByVal sql As String = Nothing) As SqliteCommand
            If sql Is Nothing Then sql = CommandText
            Dim top As Match = Regex.Match(sql, "^\s*select\s+top\s+(\d+)\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If top.Success Then sql = "select " & top.Groups(2).Value & " limit " & top.Groups(1).Value
            Dim comando As SqliteCommand = Connection.Sqlite.CreateCommand()
            comando.CommandText = sql
            For Each valor As Object In Parameters.Valores
                comando.Parameters.Add(New SqliteParameter With {.Value = valor})
            Next
            Return comando
        End Function

        Public Function ExecuteNonQuery() As Integer
            ' "insert into [;PWD=...;DATABASE=path].tabla select ..." writes into another file:
            ' SQLite attaches it for the statement.
            Dim externa As Match = Regex.Match(CommandText, "^\s*insert\s+into\s+\[;PWD=[^;]*;DATABASE=([^\]]*)\]\.(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not externa.Success Then
                Using comando As SqliteCommand = Preparar()
                    Return comando.ExecuteNonQuery()
                End Using
            End If
            Using adjuntar As SqliteCommand = Connection.Sqlite.CreateCommand()
                adjuntar.CommandText = "attach database ? as externa"
                adjuntar.Parameters.Add(New SqliteParameter With {.Value = externa.Groups(1).Value.Replace("\", "/")})
                adjuntar.ExecuteNonQuery()
            End Using
            Try
                Using comando As SqliteCommand = Preparar("insert into externa." & externa.Groups(2).Value)
                    Return comando.ExecuteNonQuery()
                End Using
            Finally
                Using separar As SqliteCommand = Connection.Sqlite.CreateCommand()
                    separar.CommandText = "detach database externa"
                    separar.ExecuteNonQuery()
                End Using
            End Try
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Using comando As SqliteCommand = Preparar()
                Using lector As SqliteDataReader = comando.ExecuteReader()
                    Return New OleDbDataReader(lector)
                End Using
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ' Reads every row when it is made, so that no SQLite statement stays open behind it and blocks
    ' a write made through another connection.
    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly _filas As New DataTable
        Private _fila As Integer = -1

        Friend Sub New(ByVal lector As SqliteDataReader)
            Cargar(lector, _filas)
            RecordsAffected = lector.RecordsAffected
        End Sub

        Friend Shared Sub Cargar(ByVal lector As SqliteDataReader, ByVal tabla As DataTable)
            For i As Integer = 0 To lector.FieldCount - 1
                Dim tipo As Type = lector.GetFieldType(i)
                If tipo Is Nothing OrElse tipo Is GetType(DBNull) Then tipo = GetType(Object)
                tabla.Columns.Add(lector.GetName(i), tipo)
            Next
            Dim valores(lector.FieldCount - 1) As Object
            While lector.Read()
                lector.GetValues(valores)
                tabla.Rows.Add(valores)
            End While
        End Sub

        Public ReadOnly Property RecordsAffected As Integer

        Public Function Read() As Boolean
            _fila += 1
            Return _fila < _filas.Rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal columna As String) As Object
            Get
                Return _filas.Rows(_fila)(columna)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal indice As Integer) As Object
            Get
                Return _filas.Rows(_fila)(indice)
            End Get
        End Property

        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly _comando As OleDbCommand

        Public Sub New(ByVal consulta As String, ByVal conexion As OleDbConnection)
            _comando = New OleDbCommand(consulta, conexion)
        End Sub

        Public Function Fill(ByVal ds As DataSet, ByVal nombre As String) As Integer
            Using lector As SqliteDataReader = _comando.Preparar().ExecuteReader()
                OleDbDataReader.Cargar(lector, ds.Tables.Add(nombre))
            End Using
            Return ds.Tables(nombre).Rows.Count
        End Function
    End Class

End Namespace
