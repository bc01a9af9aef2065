' Stand-in for Devart's Oracle provider (Devart.Data.Oracle): hands on to SQLite through
' Mono.Data.Sqlite. The connection string is SQLite's, and every SQLite error is an OracleException.
Imports System.Data
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Devart.Data.Oracle
    Public Enum OracleDbType
        VarChar
    End Enum

    Public Class OracleException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Friend Shared Sub Run(ByVal action As Action)
            Try
                action()
            Catch ex As SqliteException
                Throw New OracleException(ex.Message)
            End Try
        End Sub
    End Class

    Public Class OracleConnection
        Friend ReadOnly Con As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Con = New SqliteConnection(connectionString)
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return Con.State
            End Get
        End Property

        Public Sub Open()
            OracleException.Run(Sub() Con.Open())
        End Sub

        Public Sub Close()
            Con.Close()
        End Sub

        Public Sub Dispose()
            Con.Dispose()
        End Sub

        Public Function BeginTransaction() As OracleTransaction
            Dim tran As SqliteTransaction = Nothing
            OracleException.Run(Sub() tran = Con.BeginTransaction())
            Return New OracleTransaction(tran)
        End Function
    End Class

    Public Class OracleTransaction
        Private ReadOnly m_tran As SqliteTransaction

        Friend Sub New(ByVal tran As SqliteTransaction)
            m_tran = tran
        End Sub

        Public Sub Commit()
            OracleException.Run(Sub() m_tran.Commit())
        End Sub

        Public Sub Rollback()
            OracleException.Run(Sub() m_tran.Rollback())
        End Sub

        Public Sub Dispose()
            m_tran.Dispose()
        End Sub
    End Class

    Public Class OracleParameter
        Public ReadOnly Name As String
        Public Property Value As Object

        ''' <summary>
        ''' The dbType argument is ignored, so values bind with SQLite's own typing. Devart's
        ''' parameter takes the given OracleDbType.
        ''' </summary>
        Public Sub New(ByVal strName As String, ByVal dbType As OracleDbType)
            Name = strName
        End Sub
    End Class

    Public Class OracleCommand
        Private ReadOnly m_strSql As String
        Private ReadOnly m_con As OracleConnection
        Private m_cmd As SqliteCommand
        Public Property CommandType As CommandType
        ''' <summary>
        ''' PassParametersByName and CommandType are stored but never read here, so parameters
        ''' always bind by name and the SQL always runs as plain text. Devart's command binds by
        ''' position unless PassParametersByName is set, and it follows CommandType.
        ''' </summary>
        Public Property PassParametersByName As Boolean
        Public ReadOnly Property Parameters As New List(Of OracleParameter)

        Public Sub New(ByVal strSql As String, ByVal con As OracleConnection)
            m_strSql = strSql
            m_con = con
        End Sub

        ' SQLite binds :NAME placeholders by name; Oracle's SYSDATE becomes the database's local time.
        Friend Function ToSqlite() As SqliteCommand
            m_cmd = New SqliteCommand(Regex.Replace(m_strSql, "\bSYSDATE\b", "datetime('now','localtime')", RegexOptions.IgnoreCase), m_con.Con)
            For Each param As OracleParameter In Parameters
                m_cmd.Parameters.AddWithValue(param.Name, param.Value)
            Next
            Return m_cmd
        End Function

        Public Sub Dispose()
            If m_cmd IsNot Nothing Then m_cmd.Dispose()
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Dim nRows As Integer
            OracleException.Run(Sub() nRows = ToSqlite().ExecuteNonQuery())
            Return nRows
        End Function
    End Class

    Public Class OracleDataAdapter
        Friend ReadOnly Adapter As SqliteDataAdapter

        Public Sub New(ByVal cmd As OracleCommand)
            Adapter = New SqliteDataAdapter(cmd.ToSqlite())
        End Sub

        Public Function Fill(ByVal ds As DataSet) As Integer
            Dim nRows As Integer
            OracleException.Run(Sub() nRows = Adapter.Fill(ds))
            Return nRows
        End Function

        Public Sub Dispose()
            Adapter.Dispose()
        End Sub
    End Class

    Public Class OracleCommandBuilder
        Private ReadOnly m_builder As SqliteCommandBuilder

        Public Sub New(ByVal adapter As OracleDataAdapter)
            m_builder = New SqliteCommandBuilder(adapter.Adapter)
        End Sub

        Public Sub Dispose()
            m_builder.Dispose()
        End Sub
    End Class
End Namespace
