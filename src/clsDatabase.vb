' Wraps one Oracle connection for the app. It opens on construction using the DBConnectionString
' setting, runs parameterised queries into DataSets, runs non-queries that return an error
' message, and holds one transaction in m_tran. pfQuery, pfExecute and psBeginTran reopen the
' connection if it is missing or not open, so they work after a commit or rollback closes it.
' Query and transaction errors go through psSetFatalError and are swallowed; pfExecute returns the
' Oracle message instead.
Imports Devart.Data.Oracle

Public Class clsDatabase
    Public Const ORACLE_DATA_TYPE_NCHAR As Integer = 16
    Public Const ORACLE_DATA_TYPE_NCARCHAR2 As Integer = 18
    Public Const ORACLE_DATA_TYPE_NUMBER As Integer = 19
    Public Const ORACLE_DATA_TYPE_DATE As Integer = 8


    'Number of execute retry for critical database error.
    Public Const RETRY_COUNT As Integer = 1


    'Oracle database connection
    Private m_con As OracleConnection = Nothing
    ''' <summary>
    ''' Set by psBeginTran and disposed by psCommitTran or psRollbackTran; one field means at most
    ''' one transaction at a time.
    ''' </summary>
    Private m_tran As OracleTransaction = Nothing
    ''' <summary>
    ''' Holds the last error text built by psSetFatalError.
    ''' </summary>
    Private m_strErrorMessage As String

#Region "Public Method"
    Public Sub New()
        open()
    End Sub

    Public Sub open()
        Try
            Dim strConnectionString As String

            strConnectionString = g_clsCom.pfGetConfig("DBConnectionString")
            m_con = New OracleConnection(strConnectionString)
            ' If Open throws, the error is reported and m_con stays a closed connection object,
            ' which later calls try to reopen.
            m_con.Open()
        Catch ex As OracleException
            Call psSetFatalError(ex)
        End Try

    End Sub

    Public Sub close()
        ' Requires open to have created m_con; Close is skipped when the connection is already
        ' closed, but Dispose always runs.
        If m_con.State <> ConnectionState.Closed Then
            m_con.Close()
        End If
        m_con.Dispose()
    End Sub

    ''' <summary>
    ''' True only when a connection object exists and is Open; with no declared return type, the
    ''' Boolean comes back as Object.
    ''' </summary>
    Public Function pfGetCon()
        If m_con Is Nothing Then
            Return False
        ElseIf m_con.State <> ConnectionState.Open Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function pfQuery(ByVal strSql As String, ByVal arrParams As ArrayList) As DataSet
        Dim cmd As OracleCommand = Nothing
        Dim da As OracleDataAdapter = Nothing
        Dim cb As OracleCommandBuilder = Nothing

        Dim ds As New DataSet
        Dim i As Integer

        Try
            'Check connection state
            If m_con Is Nothing Then
                open()
            ElseIf m_con.State <> ConnectionState.Open Then
                m_con.Open()
            End If
            cmd = New OracleCommand(strSql, m_con)
            cmd.CommandType = CommandType.Text
            ' Binds the :NAME placeholders used in mdlSQLs by parameter name, so the order of the
            ' ArrayList does not matter.
            cmd.PassParametersByName = True

            'Add parameters
            If arrParams IsNot Nothing AndAlso arrParams.Count > 0 Then
                For i = 0 To arrParams.Count - 1
                    cmd.Parameters.Add(arrParams.Item(i))
                Next
            End If

            da = New OracleDataAdapter(cmd)
            cb = New OracleCommandBuilder(da)

            ' Results land in Tables(0); after an OracleException the returned DataSet is empty
            ' rather than Nothing, and pfGetRowCount reports 0.
            da.Fill(ds)

        Catch ex As OracleException
            Call psSetFatalError(ex)
        Finally
            If cb IsNot Nothing Then cb.Dispose()
            If da IsNot Nothing Then da.Dispose()
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try

        Return ds
    End Function

    Public Function pfQueryOneRow(ByVal strSql As String, ByVal arrParams As ArrayList) As DataRow
        Dim ds As DataSet
        Dim dr As DataRow = Nothing

        ds = pfQuery(strSql, arrParams)
        ' Gives Nothing both when the query returned no rows and when it failed; pfGetText's
        ' Nothing check covers both.
        If pfGetRowCount(ds) > 0 Then
            dr = ds.Tables(0).Rows(0)
        End If

        Return dr
    End Function

    Public Function pfGetText(ByVal dr As DataRow, ByVal strName As String) As String
        If IsNothing(dr) Then
            Return ""
        End If
        If IsDBNull(dr.Item(strName)) Then
            Return ""
        End If
        ' Trim converts the value to a string and strips padding, as in space-padded NCHAR
        ' columns.
        Return Trim(dr.Item(strName))
    End Function

    Public Function pfSetParam(ByVal strColumnName As String, ByVal odtType As OracleDbType, ByVal strValue As String) As OracleParameter
        Dim param As New OracleParameter(strColumnName, odtType)

        ' The value is always a string, left for the provider to convert to odtType, for example
        ' "12" for a NUMBER parameter.
        param.Value = strValue

        Return param
    End Function

    Public Function pfGetRowCount(ByVal ds As DataSet) As Integer
        If Not IsNothing(ds) Then
            If ds.Tables.Count > 0 Then
                ' Nothing, a DataSet with no tables, and zero rows all give 0.
                If ds.Tables(0).Rows.Count > 0 Then
                    Return ds.Tables(0).Rows.Count()
                End If
            End If
        End If
        Return 0
    End Function

    Public Function pfExecute(ByVal strSql As String, ByVal arrParams As ArrayList) As String
        Dim cmd As OracleCommand = Nothing
        Dim i As Integer
        Dim errMsg As String

        Try
            'Check connection state
            If m_con Is Nothing Then
                open()
            ElseIf m_con.State <> ConnectionState.Open Then
                m_con.Open()
            End If
            cmd = New OracleCommand(strSql, m_con)
            cmd.CommandType = CommandType.Text
            cmd.PassParametersByName = True

            'Add parameters
            If arrParams IsNot Nothing AndAlso arrParams.Count > 0 Then
                For i = 0 To arrParams.Count - 1
                    cmd.Parameters.Add(arrParams.Item(i))
                Next
            End If

            cmd.ExecuteNonQuery()
            ' An empty string means success; callers test for "" rather than catch. Only
            ' OracleException is turned into a message here.
            errMsg = ""
        Catch ex As OracleException
            errMsg = ex.Message
        Finally
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try

        Return errMsg
    End Function

    Public Sub psBeginTran()
        Try
            'Check connection state
            If m_con Is Nothing Then
                open()
            ElseIf m_con.State <> ConnectionState.Open Then
                m_con.Open()
            End If
            m_tran = m_con.BeginTransaction()
        Catch ex As OracleException
            Call psSetFatalError(ex)
        End Try

    End Sub

    Public Sub psCommitTran()
        Try
            ' Requires psBeginTran to have set m_tran; the connection is closed after every commit
            ' attempt, so the next call reopens it.
            m_tran.Commit()
        Catch ex As OracleException
            Call psSetFatalError(ex)
        Finally
            If m_con.State <> ConnectionState.Closed Then
                m_con.Close()
            End If
            m_tran.Dispose()
        End Try
    End Sub

    Public Sub psRollbackTran()
        Try
            ' Same rules as psCommitTran: m_tran must be set, and the connection is closed
            ' afterwards.
            m_tran.Rollback()
        Catch ex As OracleException
            Call psSetFatalError(ex)
        Finally
            If m_con.State <> ConnectionState.Closed Then
                m_con.Close()
            End If
            m_tran.Dispose()
        End Try
    End Sub
#End Region 'End of Public Method

#Region "Private Method"
    ''' <summary>
    ''' Prefixes the Oracle text with resource RFIDHH_E_002, logs it with the stack trace and shows
    ''' a message box; nothing is rethrown, so callers continue with empty or default results.
    ''' </summary>
    Private Sub psSetFatalError(ByVal ex As OracleException)
        'msg - Dtabase Querying Error
        m_strErrorMessage = rm.GetString("RFIDHH_E_002") + " - " + ex.Message
        g_clsCom.psSetErrorLog(m_strErrorMessage, ex)

        MsgBox(m_strErrorMessage)
    End Sub

#End Region
End Class
