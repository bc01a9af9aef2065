Imports System.Globalization
Imports System.IO
Imports Devart.Data.Oracle

''' <summary>
''' xUnit builds a new instance for each test, so the constructor and Dispose bracket every test:
''' each test gets a fresh database and log, and the config file is put back as it was read.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' The text lblIDNO shows when no code is held.
    ''' </summary>
    Private Const EMPTYLBL As String = "- - - - - - - - -"
    ''' <summary>
    ''' Kept so Dispose can restore the config file that some tests delete or rewrite.
    ''' </summary>
    Private ReadOnly m_strConfig As String = File.ReadAllText(g_strConfigFile)

    Public Sub New()
        ' Relative paths such as casioreader.db, schema.sql and the log file resolve against the
        ' test output folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        ' Deleting first lets MakeDatabase build the schema in an empty file, and log assertions
        ' see only this test's lines.
        File.Delete("casioreader.db")
        File.Delete(LogFile)
        MakeDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(g_strConfigFile, m_strConfig)
        File.Delete("casioreader.db")
    End Sub

    <Fact>
    Public Sub StartOpensTheScreenAndF4EndsIt()
        ' Inside the body the screen is shown. After RunMain returns, F4 has hidden it, but Form
        ' still refers to the same form.
        RunMain(Sub() Assert.True(Form.Visible))
        Assert.False(Form.Visible)
    End Sub

    <Fact>
    Public Sub StartWithoutConfigOrScannerIDLogsAndEnds()
        File.Delete(g_strConfigFile)
        ' Host clears g_frmBCReader before main, so Form stays Nothing when main stops before any
        ' screen is built.
        RunMain()
        Assert.Null(Form)
        Assert.Contains("Config file is missing! -   at CASIOREADER.mdlMain.main", File.ReadAllText(LogFile))

        File.WriteAllText(g_strConfigFile, m_strConfig.Replace("""ScannerID"" value=""kfmrfid-a1""", """ScannerID"" value="""""))
        RunMain()
        Assert.Null(Form)
        ' A blank ScannerID gives the same message with the key name appended.
        Assert.Contains("Config file is missing!ScannerID -   at", File.ReadAllText(LogFile))
    End Sub

    <Fact>
    Public Sub LoadFillsStationsFromOptionsAndSkipsMissingOnes()
        ' Dropping Option-2 and adding Option-5 leaves a gap in the numbers. The expected a1, a3,
        ' a5 shows that loading goes past the gap.
        File.WriteAllText(g_strConfigFile, m_strConfig.Replace("""Option-2"" value=""kfmrfid-a2""", """Option-5"" value=""kfmrfid-a5"""))
        RunMain(Sub()
                    Assert.Equal({"kfmrfid-a1", "kfmrfid-a3", "kfmrfid-a5"}, Form.cmbScanner.Items.Cast(Of String))
                    Assert.Equal("Scan", Form.btnAction.Text)
                    ' ParseExact throws on a mismatch, so this line is the check that the date
                    ' label uses DATETIME_FORMAT.
                    DateTime.ParseExact(Form.lblCurrentDate.Text, DATETIME_FORMAT, CultureInfo.InvariantCulture)
                End Sub)
    End Sub

    <Fact>
    Public Sub ScanShowsTheCodeOrStaysAtScan()
        RunMain(Sub()
                    ' Empty input makes ReadLine give Nothing, so the stub decoder returns 1 and
                    ' the screen stays at Scan.
                    Scan(Nothing)
                    Assert.Equal("Scan", Form.btnAction.Text)
                    Assert.False(Form.btnCancel.Enabled)

                    Console.SetIn(New StringReader("A100" & vbLf))
                    ' F21 starts a scan just as the button does. The line put on standard input is
                    ' the decoded code.
                    Press(Keys.F21)
                    Assert.Equal("A100", Form.lblIDNO.Text)
                    Assert.Equal("Confirm", Form.btnAction.Text)
                    Assert.True(Form.btnCancel.Enabled)
                End Sub)
    End Sub

    <Fact>
    Public Sub ConfirmMovesAnItemByItsRuleAndLeavesOneWithout()
        RunMain(Sub()
                    ' A100 is at CUT, and rule kfmrfid-a1 takes CUT to SEW. Confirming writes SEW,
                    ' sets UPDATE_BY to the station, and sets both dates, giving
                    ' "SEW|kfmrfid-a1|1".
                    Scan("A100")
                    Form.btnAction.PerformClick()
                    Assert.Equal("A100", Form.lblLastIDNO.Text)

                    Scan("B200")
                    ' F1 confirms like the button. B200 sits at PACK, which has no kfmrfid-a1
                    ' rule, so it is shown as last but its row stays "PACK||0".
                    Press(Keys.F1)
                    Assert.Equal("B200", Form.lblLastIDNO.Text)
                    Assert.Equal("Scan", Form.btnAction.Text)
                End Sub)
        Assert.Equal("SEW|kfmrfid-a1|1", Row("A100"))
        Assert.Equal("PACK||0", Row("B200"))
    End Sub

    <Fact>
    Public Sub ConfirmWithoutDatabaseStaysAtConfirmUntilItIsBack()
        File.Delete("casioreader.db")
        RunMain(Sub()
                    Scan("A100")
                    ' With the file gone the tables are missing, so the update fails. The error is
                    ' logged and the code stays at Confirm, and the same press succeeds once
                    ' MakeDatabase has rebuilt them.
                    Form.btnAction.PerformClick()
                    Assert.Equal("Confirm", Form.btnAction.Text)
                    Assert.Contains("Database Querying Error - ", File.ReadAllText(LogFile))

                    MakeDatabase()
                    Form.btnAction.PerformClick()
                    Assert.Equal("Scan", Form.btnAction.Text)
                End Sub)
        Assert.Equal("SEW|kfmrfid-a1|1", Row("A100"))
    End Sub

    <Fact>
    Public Sub CancelGoesBackToScan()
        RunMain(Sub()
                    Scan("A100")
                    Form.btnCancel.PerformClick()
                    Assert.Equal(EMPTYLBL, Form.lblIDNO.Text)
                    Assert.Equal("Scan", Form.btnAction.Text)

                    ' F3 at Scan opens the station list. Cancel closes it without any change, so
                    ' A100 keeps "CUT||0".
                    Press(Keys.F3)
                    Assert.True(Form.cmbScanner.Visible)
                    Form.btnCancel.PerformClick()
                    Assert.False(Form.cmbScanner.Visible)
                    Assert.Equal("Scan", Form.btnAction.Text)
                End Sub)
        Assert.Equal("CUT||0", Row("A100"))
    End Sub

    <Fact>
    Public Sub ChangeStationSavesItAndLaterUpdatesUseIt()
        RunMain(Sub()
                    Scan("A100")
                    ' While a code waits at Confirm, F3 does not open the list, and the next press
                    ' confirms A100 from CUT to SEW.
                    Press(Keys.F3)
                    Assert.False(Form.cmbScanner.Visible)
                    Form.btnAction.PerformClick()

                    Press(Keys.F3)
                    Assert.True(Form.lblStation.Visible)
                    Assert.Equal("kfmrfid-a1", Form.cmbScanner.Text)
                    ' Index 1 is kfmrfid-a2. Its rule takes SEW to PACK, so the later rescan gives
                    ' "PACK|kfmrfid-a2|1", and the choice is written to ScannerID while the Option
                    ' keys stay.
                    Form.cmbScanner.SelectedIndex = 1
                    Form.btnAction.PerformClick()

                    Scan("A100")
                    Form.btnAction.PerformClick()
                End Sub)
        Assert.Equal("PACK|kfmrfid-a2|1", Row("A100"))
        Dim strConfig As String = File.ReadAllText(g_strConfigFile)
        Assert.Contains("key=""ScannerID"" value=""kfmrfid-a2""", strConfig)
        Assert.Contains("key=""Option-1"" value=""kfmrfid-a1""", strConfig)
    End Sub

    <Fact>
    Public Sub ExitClosesTheDatabase()
        RunMain(Sub()
                    Scan("A100")
                    Form.btnAction.PerformClick()
                    Assert.True(g_clsDb.pfGetCon())
                End Sub)
        ' pfGetCon is true after a confirm while running and false once F4 has ended the program.
        Assert.False(g_clsDb.pfGetCon())
    End Sub

    <Fact>
    Public Sub RollbackKeepsTheRowAndCommitChangesIt()
        RunMain(Sub()
                    Dim db As New clsDatabase
                    Dim arrParam As New ArrayList From {db.pfSetParam("ID_NO", OracleDbType.VarChar, "A100")}
                    db.psBeginTran()
                    ' An empty string from pfExecute means success. Row reads through its own
                    ' connection, so it sees only what the rollback or commit left, and UPDATE_BY
                    ' and the dates stay unset.
                    Assert.Equal("", db.pfExecute("UPDATE PROD_MONITOR SET LOCATION_STATUS = 'SEW' WHERE ID_NO = :ID_NO", arrParam))
                    db.psRollbackTran()
                    Assert.Equal("CUT||0", Row("A100"))

                    db.psBeginTran()
                    db.pfExecute("UPDATE PROD_MONITOR SET LOCATION_STATUS = 'SEW' WHERE ID_NO = :ID_NO", arrParam)
                    db.psCommitTran()
                    Assert.Equal("SEW||0", Row("A100"))
                End Sub)
    End Sub

    <Fact>
    Public Sub BadStatementsGiveNoRowsOrTheirError()
        RunMain(Sub()
                    Dim db As New clsDatabase
                    ' A bad column is logged and the query counts as 0 rows. pfExecute instead
                    ' returns the error text, which names the missing table.
                    Assert.Equal(0, db.pfGetRowCount(db.pfQuery("SELECT NOPE FROM PROD_MONITOR", Nothing)))
                    Assert.Contains("Database Querying Error - ", File.ReadAllText(LogFile))
                    Assert.Contains("NOPE", db.pfExecute("UPDATE NOPE SET A = 1", Nothing))
                End Sub)
    End Sub
End Class
