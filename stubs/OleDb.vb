' Stand-in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0), which cannot
' be had outside Windows. It holds only the members that the program calls and hands the work to
' SQLite through Mono.Data.Sqlite: a database file here is an SQLite file standing in for an Access one.
Imports Mono.Data.Sqlite
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Public Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    ''' <summary>
    ''' Jet's UCase, which unlike SQLite's upper() also raises accented letters.
    ''' </summary>
    <SqliteFunction(Name:="UCase", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class UCaseFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal VpArgs As Object()) As Object
            If IsDBNull(VpArgs(0)) Then Return VpArgs(0)
            Return Convert.ToString(VpArgs(0)).ToUpper()
        End Function
    End Class

    ''' <summary>
    ''' Jet's CStr, which writes a number with the current culture (a decimal comma in French).
    ''' </summary>
    <SqliteFunction(Name:="CStr", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class CStrFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal VpArgs As Object()) As Object
            If IsDBNull(VpArgs(0)) Then Return VpArgs(0)
            Return Convert.ToString(VpArgs(0))
        End Function
    End Class

    Public Class OleDbConnection
        Implements IDisposable
        Private VmSqlite As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(UCaseFunction))
            SqliteFunction.RegisterFunction(GetType(CStrFunction))
        End Sub

        ''' <summary>
        ''' The file is the last "Data Source=" value: the import passes a string that holds it twice.
        ''' </summary>
        Public Sub New(ByVal VpConnectionString As String)
            Dim VpFile As String = VpConnectionString.Substring(VpConnectionString.LastIndexOf("Data Source=") + "Data Source=".Length)
            VmSqlite = New SqliteConnection("Data Source=" & VpFile)
        End Sub

        Public Sub Open()
            VmSqlite.Open()
            Using VpCommand As New SqliteCommand("PRAGMA foreign_keys = ON", VmSqlite)
                VpCommand.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            VmSqlite.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            VmSqlite.Dispose()
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                Return VmSqlite.State
            End Get
        End Property

        Public Function CreateCommand() As OleDbCommand
            Dim VpCommand As New OleDbCommand
            VpCommand.Connection = Me
            Return VpCommand
        End Function

        Friend ReadOnly Property Sqlite() As SqliteConnection
            Get
                Return VmSqlite
            End Get
        End Property

        ''' <summary>
        ''' Tables: the user tables sorted by name, the name in column 2. Columns: one row per column
        ''' of the table named by the third restriction.
        ''' </summary>
        Public Function GetOleDbSchemaTable(ByVal VpSchema As Guid, ByVal VpRestrictions As Object()) As DataTable
            Dim VpTable As New DataTable
            For Each VpName As String In New String() {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME"}
                VpTable.Columns.Add(VpName)
            Next
            Dim VpSql As String = "Select name, NULL From sqlite_master Where type = 'table' And name Not Like 'sqlite%' Order By name Collate NoCase"
            If VpSchema = OleDbSchemaGuid.Columns Then VpSql = "Select ?, name From pragma_table_info(?)"
            Using VpCommand As New SqliteCommand(VpSql, VmSqlite)
                If VpSchema = OleDbSchemaGuid.Columns Then
                    VpCommand.Parameters.Add(New SqliteParameter With {.Value = VpRestrictions(2)})
                    VpCommand.Parameters.Add(New SqliteParameter With {.Value = VpRestrictions(2)})
                End If
                Using VpReader As SqliteDataReader = VpCommand.ExecuteReader()
                    While VpReader.Read()
                        VpTable.Rows.Add(Nothing, Nothing, VpReader.GetValue(0), VpReader.GetValue(1))
                    End While
                End Using
            End Using
            Return VpTable
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend VmValues As New ArrayList

        ''' <summary>
        ''' The name is not used: each "?" of the SQL takes the next value.
        ''' </summary>
        Public Function AddWithValue(ByVal VpName As String, ByVal VpValue As Object) As Object
            VmValues.Add(VpValue)
            Return VpValue
        End Function

        Public Sub Clear()
            VmValues.Clear()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Public CommandText As String
        Public CommandType As CommandType = CommandType.Text
        Friend Connection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection

        ''' <summary>
        ''' Turns the Jet forms that SQLite lacks into SQLite's own (UCase and CStr are functions
        ''' of their own, above), and binds the parameters.
        ''' </summary>
        Private Function Prepare() As SqliteCommand
            Dim VpSql As String = Regex.Replace(CommandText, "\bDelete\s+\*\s+From\b", "Delete From", RegexOptions.IgnoreCase)
            Dim VpCommand As New SqliteCommand(VpSql, Connection.Sqlite)
            For Each VpValue As Object In Parameters.VmValues
                VpCommand.Parameters.Add(New SqliteParameter With {.Value = VpValue})
            Next
            Return VpCommand
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using VpCommand As SqliteCommand = Prepare()
                Return VpCommand.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using VpCommand As SqliteCommand = Prepare()
                Return VpCommand.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim VpCommand As SqliteCommand = Prepare()
            Return New OleDbDataReader(VpCommand, VpCommand.ExecuteReader())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Private VmCommand As SqliteCommand
        Private VmReader As SqliteDataReader

        Friend Sub New(ByVal VpCommand As SqliteCommand, ByVal VpReader As SqliteDataReader)
            VmCommand = VpCommand
            VmReader = VpReader
        End Sub

        Public Function Read() As Boolean
            Return VmReader.Read()
        End Function

        Public Sub Close()
            VmReader.Close()
            VmCommand.Dispose()
        End Sub

        Public ReadOnly Property FieldCount() As Integer
            Get
                Return VmReader.FieldCount
            End Get
        End Property

        Public Function GetValue(ByVal VpI As Integer) As Object
            Return VmReader.GetValue(VpI)
        End Function

        Public Function GetValues(ByVal VpValues As Object()) As Integer
            Return VmReader.GetValues(VpValues)
        End Function

        Public Function IsDBNull(ByVal VpI As Integer) As Boolean
            Return VmReader.IsDBNull(VpI)
        End Function

        Public Function GetString(ByVal VpI As Integer) As String
            Return Convert.ToString(GetValue(VpI))
        End Function

        Public Function GetInt16(ByVal VpI As Integer) As Short
            Return Convert.ToInt16(GetValue(VpI))
        End Function

        Public Function GetInt32(ByVal VpI As Integer) As Integer
            Return Convert.ToInt32(GetValue(VpI))
        End Function

        Public Function GetFloat(ByVal VpI As Integer) As Single
            Return Convert.ToSingle(GetValue(VpI))
        End Function

        Public Function GetBoolean(ByVal VpI As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(VpI))
        End Function
    End Class

End Namespace
