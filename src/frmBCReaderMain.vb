' Drives a handheld barcode scanning screen as a small state machine kept in CurrentStep. The
' action button, or the hardware keys routed to it, scans an ID with m_clsCasioReader and then
' confirms it by updating a production monitor record in the Oracle database through g_clsDb. F3
' switches the screen to choosing the scanner station, and btnCancel_Click returns to SCAN without
' saving. strIDNO carries the scanned value from the SCAN step to mfUpdateProdMon, which reads the
' next state for that station and ID and writes it back.
Imports System.Globalization

Public Class frmBCReaderMain

    Public Enum ACTION
        SCAN = 1
        SAVE_RESULT = 2
        CHANGE_SCANNER_ID = 3
    End Enum

    ''' <summary>
    ''' One reader instance lives as long as the form and is reused for every scan.
    ''' </summary>
    Dim m_clsCasioReader As clsCasioReader = New clsCasioReader

    ''' <summary>
    ''' Set in the SCAN step, then used by mfUpdateProdMon and shown as the last ID after a
    ''' successful save.
    ''' </summary>
    Private strIDNO As String = ""

    Private Const SCANLBL As String = "Scan"
    Private Const CONFIRMLBL As String = "Confirm"
    Private Const EMPTYLBL As String = "- - - - - - - - -"

    ''' <summary>
    ''' Holds one of the ACTION values and decides what btnAction_Click and btnCancel_Click do; Load
    ''' sets it to SCAN.
    ''' </summary>
    Private CurrentStep As Integer

    Private Sub frmBCReaderMain_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode

            ' These keys and F1 all run the action button handler, so a hardware trigger acts the
            ' same as tapping the button for the current step.
            Case Keys.F20, Keys.F21, Keys.F24
                btnAction_Click(sender, e)
            Case Keys.F1
                btnAction_Click(sender, e)
            Case Keys.F3
                ' The station choice is offered only from SCAN, so a scan that is waiting for
                ' confirmation cannot be mixed with a station change.
                If CurrentStep = ACTION.SCAN Then
                    CurrentStep = ACTION.CHANGE_SCANNER_ID
                    btnAction.Text = CONFIRMLBL
                    btnCancel.Enabled = True
                    cmbScanner.Visible = True
                    lblStation.Visible = True
                    ' Pre-fills the combo with the station in use, so confirming without a change
                    ' keeps it.
                    cmbScanner.Text = g_strScannerID
                End If

            Case Keys.F4
                g_clsCom.psAppExit()
        End Select

    End Sub
    Private Sub frmBCReaderMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '隐藏 taskbar  
        Dim strClassName As String = "HHTaskBar"
        ' Finds the device taskbar window by its class, then disables and hides it (ShowWindow
        ' with 0 hides) so the form stays in front.
        Dim hwndHhTaskbar As Integer = clsCommon.FindWindow(strClassName, Nothing)

        clsCommon.EnableWindow(hwndHhTaskbar, False)
        clsCommon.ShowWindow(hwndHhTaskbar, 0)

        lblCurrentDate.Text = Date.Now.ToString(DATETIME_FORMAT, DateTimeFormatInfo.InvariantInfo)
        lblLastIDNO.Text = EMPTYLBL

        cmbScanner.Visible = False
        lblStation.Visible = False


        cmbScanner.Items.Clear()

        Dim strOption As String

        ' Reads the station options Option-1 to Option-5 from the config; a missing key gives
        ' Nothing and is skipped, so the list can hold fewer than five entries.
        For intOptCount As Integer = 1 To 5
            strOption = g_clsCom.pfGetConfig("Option-" & intOptCount)

            If Not IsNothing(strOption) Then
                cmbScanner.Items.Add(strOption)
            End If
        Next
        CurrentStep = ACTION.SCAN

    End Sub

    Private Sub tmrSysDate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSysDate.Tick
        lblCurrentDate.Text = Date.Now.ToString(DATETIME_FORMAT, DateTimeFormatInfo.InvariantInfo)

    End Sub

    Private Sub btnAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAction.Click
        Try
            Select Case CurrentStep

                Case ACTION.SCAN

                    ' An empty result leaves the step at SCAN, so the user can simply try again.
                    strIDNO = m_clsCasioReader.pfIMGWaitForDecode()
                    If Not strIDNO = String.Empty Then
                        lblIDNO.Text = strIDNO

                        btnAction.Text = CONFIRMLBL
                        btnCancel.Enabled = True
                        CurrentStep = ACTION.SAVE_RESULT
                    End If

                Case ACTION.SAVE_RESULT

                    ' Creates a new database object when there is none or its connection check
                    ' fails, then checks again; if it still fails, the step stays SAVE_RESULT so
                    ' confirm can be retried.
                    If IsNothing(g_clsDb) OrElse Not g_clsDb.pfGetCon() Then
                        g_clsDb = New clsDatabase
                    End If

                    If g_clsDb.pfGetCon Then
                        CurrentStep = ACTION.SCAN
                    Else
                        MsgBox(rm.GetString("BCREADER_E_003"))
                        Exit Sub
                    End If

                    ' On success the screen resets for the next scan and the saved value moves to
                    ' the last ID label; on failure the scanned value is kept for another try.
                    If mfUpdateProdMon() Then
                        CurrentStep = ACTION.SCAN
                        lblIDNO.Text = EMPTYLBL
                        btnAction.Text = SCANLBL
                        btnCancel.Enabled = False
                        lblLastIDNO.Text = strIDNO
                    Else
                        MsgBox("BCREADER_E_004")
                        CurrentStep = ACTION.SAVE_RESULT
                    End If


                Case ACTION.CHANGE_SCANNER_ID
                    ' Stores the chosen station both in the config and in g_strScannerID, which
                    ' mfUpdateProdMon sends as STATION_NO with every later save.
                    g_clsCom.psSetConfig("ScannerID", cmbScanner.Text)

                    g_strScannerID = cmbScanner.Text

                    cmbScanner.Visible = False
                    lblStation.Visible = False
                    lblIDNO.Text = EMPTYLBL
                    btnAction.Text = SCANLBL

                    CurrentStep = ACTION.SCAN
            End Select


        Catch ex As Exception
            ' Any exception raised in any step is shown here, and CurrentStep keeps the value it
            ' had when the exception was thrown.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' In SCAN there is nothing to cancel, so no case handles it.
        Select Case CurrentStep
            Case ACTION.SAVE_RESULT
                lblIDNO.Text = EMPTYLBL
                btnCancel.Enabled = False
                CurrentStep = ACTION.SCAN
                btnAction.Text = SCANLBL
            Case ACTION.CHANGE_SCANNER_ID
                cmbScanner.Visible = False
                lblStation.Visible = False
                lblIDNO.Text = EMPTYLBL
                btnAction.Text = SCANLBL
                CurrentStep = ACTION.SCAN
        End Select

    End Sub

    ''' <summary>
    ''' Looks up NEXTSTATE for the current station and strIDNO, then writes it as LOCATION_STATUS
    ''' with the same two keys. When no row is found nothing is written but True is still returned;
    ''' False comes only when a call throws.
    ''' </summary>
    Private Function mfUpdateProdMon() As Boolean
        Dim dr As DataRow

        Try
            ' --- Declare param here ---
            Dim arrParam As ArrayList = New ArrayList
            arrParam.Add(g_clsDb.pfSetParam("STATION_NO", Devart.Data.Oracle.OracleDbType.VarChar, g_strScannerID))
            arrParam.Add(g_clsDb.pfSetParam("ID_NO", Devart.Data.Oracle.OracleDbType.VarChar, strIDNO))

            dr = g_clsDb.pfQueryOneRow(GET_NEXTSTATE_FROM_PROD_MONITOR, arrParam)

            If Not IsNothing(dr) Then

                ' The same list is reused, so it is cleared before the three update parameters are
                ' added.
                arrParam.Clear()
                arrParam.Add(g_clsDb.pfSetParam("LOCATION_STATUS", Devart.Data.Oracle.OracleDbType.VarChar, g_clsDb.pfGetText(dr, "NEXTSTATE")))
                arrParam.Add(g_clsDb.pfSetParam("STATION_NO", Devart.Data.Oracle.OracleDbType.VarChar, g_strScannerID))
                arrParam.Add(g_clsDb.pfSetParam("ID_NO", Devart.Data.Oracle.OracleDbType.VarChar, strIDNO))

                g_clsDb.pfQuery(UPDATE_PROD_MONITOR, arrParam)

            End If

            mfUpdateProdMon = True


            Exit Function
        Catch ex As Exception
            mfUpdateProdMon = False
            Exit Function
        End Try
    End Function


End Class
