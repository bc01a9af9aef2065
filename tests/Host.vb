Imports System.IO
Imports System.Reflection
Imports Mono.Data.Sqlite

' Runs the program as main joins it, on a SQLite file made from src/schema.sql beside the tests.
Module Host
    ' Runs main; body runs once the screen is shown, then F4 ends the program. Message boxes are
    ' closed as they open.
    Public Sub RunMain(Optional ByVal body As Action = Nothing)
        Dim failure As Exception = If(body Is Nothing, Nothing, New Exception("The main screen never opened."))
        Dim handler As EventHandler = Nothing
        handler = Sub()
                      If g_frmBCReader IsNot Nothing AndAlso g_frmBCReader.Visible Then
                          RemoveHandler Application.Idle, handler
                          Try
                              failure = Nothing
                              If body IsNot Nothing Then body()
                          Catch ex As Exception
                              failure = ex
                          End Try
                          Press(Keys.F4)
                      End If
                  End Sub
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If Not frm Is g_frmBCReader Then frm.Close()
                                    Next
                                End Sub
        closer.Start()
        AddHandler Application.Idle, handler
        g_appSettings.Clear()
        g_frmBCReader = Nothing
        mdlMain.main()
        ' A start that fails ends outside any message loop: its quit message must not end the next.
        Application.DoEvents()
        RemoveHandler Application.Idle, handler
        closer.Dispose()
        If failure IsNot Nothing Then Throw failure
    End Sub

    Public Sub Press(ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g_frmBCReader, {New KeyEventArgs(key)})
    End Sub

    ' Scans strCode (Nothing: no code) with the Scan button.
    Public Sub Scan(ByVal strCode As String)
        Console.SetIn(New StringReader(If(strCode Is Nothing, "", strCode & vbLf)))
        Form.btnAction.PerformClick()
    End Sub

    Public ReadOnly Property Form As frmBCReaderMain
        Get
            Return g_frmBCReader
        End Get
    End Property

    Public Sub MakeDatabase()
        Sql(File.ReadAllText("schema.sql") &
            "INSERT INTO PM_FSM_RULES VALUES ('kfmrfid-a1', 'CUT', 'SEW'), ('kfmrfid-a2', 'SEW', 'PACK');" &
            "INSERT INTO PROD_MONITOR (ID_NO, LOCATION_STATUS) VALUES ('A100', 'CUT'), ('B200', 'PACK');")
    End Sub

    ' Runs strSql on casioreader.db, with strID as :ID, and gives the first column of its first row.
    Public Function Sql(ByVal strSql As String, Optional ByVal strID As String = "") As Object
        Using con As New SqliteConnection("Data Source=casioreader.db")
            con.Open()
            Dim cmd As New SqliteCommand(strSql, con)
            cmd.Parameters.AddWithValue("ID", strID)
            Using reader As SqliteDataReader = cmd.ExecuteReader()
                Return If(reader.Read(), reader(0), Nothing)
            End Using
        End Using
    End Function

    ' The item's LOCATION_STATUS|UPDATE_BY|whether both dates are set.
    Public Function Row(ByVal strID As String) As String
        Return Sql("SELECT LOCATION_STATUS || '|' || IFNULL(UPDATE_BY, '') || '|' || (UPDATE_DATE IS NOT NULL AND MQ_LINE_START_DATE IS NOT NULL) FROM PROD_MONITOR WHERE ID_NO = :ID", strID)
    End Function

    Public ReadOnly Property LogFile As String = g_strConfigFile.Replace(".config", ".log")
End Module
