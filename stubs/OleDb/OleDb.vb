' STAND-IN for the Jet OLE DB provider behind System.Data.OleDb (not to be had here; Mono's
' System.Data.OleDb throws "OleDb is not implemented"). These classes are compiled into DAL, where
' they bind ahead of System.Data's types of the same name, and keep the group file in SQLite
' through Mono.Data.Sqlite. Only the members DAL calls are here. The provider and the password in
' the connection string are ignored; the Data Source is taken as this machine's path.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Private ReadOnly m_connection_string As String
        Friend ReadOnly Sqlite As New SqliteConnection()

        Public Sub New(ByVal ConnectionString As String)
            m_connection_string = ConnectionString
        End Sub

        ' Points SQLite at the Data Source before each use; a file marked read-only opens
        ' read-only, as Jet opens it, and a missing file is not created.
        Friend Sub Prepare()
            If Sqlite.State <> ConnectionState.Closed Then Return
            Dim OleDbString As New DbConnectionStringBuilder()
            OleDbString.ConnectionString = m_connection_string
            Dim FilePath As String = CStr(OleDbString("Data Source")).Replace("\"c, IO.Path.DirectorySeparatorChar)
            Dim SqliteString As New SqliteConnectionStringBuilder()
            SqliteString.DataSource = FilePath
            SqliteString.FailIfMissing = True
            SqliteString.ReadOnly = IO.File.Exists(FilePath) AndAlso
                (IO.File.GetAttributes(FilePath) And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly
            Sqlite.ConnectionString = SqliteString.ConnectionString
        End Sub

        Public Sub Open()
            Prepare()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        ' Columns only, of one table and one column name: restrictions {catalog, schema, table, column}.
        Public Function GetOleDbSchemaTable(ByVal Schema As Guid, ByVal Restrictions As Object()) As DataTable
            Dim Columns As New SqliteCommand("SELECT ? AS TABLE_NAME, name AS COLUMN_NAME FROM pragma_table_info(?) WHERE name = ?", Sqlite)
            For Each Value As Object In New Object() {Restrictions(2), Restrictions(2), Restrictions(3)}
                Columns.Parameters.Add(New SqliteParameter() With {.Value = Value})
            Next
            Dim Result As New DataTable("Columns")
            Result.Columns.Add("TABLE_NAME")
            Result.Columns.Add("COLUMN_NAME")
            Using Reader As SqliteDataReader = Columns.ExecuteReader()
                While Reader.Read()
                    Result.Rows.Add(Reader.GetString(0), Reader.GetString(1))
                End While
            End Using
            Return Result
        End Function
    End Class

    ' OLE DB parameters are positional: the name is not used.
    Public Class OleDbParameterCollection
        Private ReadOnly m_parameters As SqliteParameterCollection

        Friend Sub New(ByVal Parameters As SqliteParameterCollection)
            m_parameters = Parameters
        End Sub

        Public Sub AddWithValue(ByVal ParameterName As String, ByVal Value As Object)
            m_parameters.Add(New SqliteParameter() With {.Value = Value})
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly m_connection As OleDbConnection
        Friend ReadOnly Sqlite As SqliteCommand

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            m_connection = Connection
            Sqlite = New SqliteCommand(CommandText, Connection.Sqlite)
        End Sub

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return New OleDbParameterCollection(Sqlite.Parameters)
            End Get
        End Property

        Friend Sub Prepare()
            m_connection.Prepare()
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return Sqlite.ExecuteNonQuery()
        End Function
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly m_select_command As OleDbCommand
        Friend ReadOnly Sqlite As SqliteDataAdapter

        Public Sub New(ByVal SelectCommand As OleDbCommand)
            m_select_command = SelectCommand
            Sqlite = New SqliteDataAdapter(SelectCommand.Sqlite)
            AddHandler Sqlite.RowUpdated, AddressOf Sqlite_RowUpdated
        End Sub

        Public ReadOnly Property SelectCommand() As OleDbCommand
            Get
                Return m_select_command
            End Get
        End Property

        ' New rows take negative IDs in memory, so they never meet an ID the database gives.
        Public Function FillSchema(ByVal DataSet As DataSet, ByVal SchemaType As SchemaType, ByVal SrcTable As String) As DataTable()
            m_select_command.Prepare()
            Dim Tables As DataTable() = Sqlite.FillSchema(DataSet, SchemaType, SrcTable)
            For Each Table As DataTable In Tables
                For Each Column As DataColumn In Table.Columns
                    If Column.AutoIncrement Then
                        Column.AutoIncrementSeed = -1
                        Column.AutoIncrementStep = -1
                    End If
                Next
            Next
            Return Tables
        End Function

        Public Function Fill(ByVal DataSet As DataSet, ByVal SrcTable As String) As Integer
            m_select_command.Prepare()
            Return Sqlite.Fill(DataSet, SrcTable)
        End Function

        Public Function Update(ByVal DataTable As DataTable) As Integer
            m_select_command.Prepare()
            Return Sqlite.Update(DataTable)
        End Function

        ' An inserted row ends with the ID the database gave it, as an AutoNumber does.
        Private Sub Sqlite_RowUpdated(ByVal sender As Object, ByVal e As RowUpdatedEventArgs)
            If e.StatementType <> StatementType.Insert OrElse e.Status <> UpdateStatus.Continue Then Return
            For Each Column As DataColumn In e.Row.Table.PrimaryKey
                If Column.AutoIncrement Then
                    Dim LastID As New SqliteCommand("SELECT last_insert_rowid()", CType(e.Command.Connection, SqliteConnection))
                    Dim WasReadOnly As Boolean = Column.ReadOnly
                    Column.ReadOnly = False
                    e.Row(Column) = LastID.ExecuteScalar()
                    Column.ReadOnly = WasReadOnly
                End If
            Next
        End Sub
    End Class

    Public Class OleDbCommandBuilder
        Private ReadOnly m_builder As SqliteCommandBuilder

        Public Sub New(ByVal Adapter As OleDbDataAdapter)
            m_builder = New SqliteCommandBuilder(Adapter.Sqlite)
        End Sub
    End Class

End Namespace
