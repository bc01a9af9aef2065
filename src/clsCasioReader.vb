' Drives the Calib imager on the handheld. The constructor remaps the scan keys, loads imager
' settings from a fixed INI path and connects. pfIMGWaitForDecode blocks for one read.
' psDisconnect removes the key mapping and disconnects. If a decode throws, psDisconnect runs, so
' a caller that keeps reading afterwards needs a new instance.
Imports Calib.IMGLibNet.Api
Imports Calib.SystemLibNet.Api

Public Class clsCasioReader
    Public Sub New()
        Call psConnect()
    End Sub

    Private Sub psConnect()
        ' set for scan key enable
        Call psSetUserDefineKey(True)

        Dim cfgFile As String
        cfgFile = "\FlashDisk\System Settings\IMGSet.ini"

        ' Initialise, load the INI settings, then connect; the configuration is loaded before the
        ' connection is opened.
        IMGInit()
        IMGLoadConfigFile(cfgFile)
        IMGConnect()
    End Sub

    Public Sub psDisconnect()
        Dim nRet As Integer
        Try
            ' delete scan key
            Call psSetUserDefineKey(False)

            nRet = IMGDisconnect()
            If nRet <> 0 Then
                Throw New Exception(rm.GetString("BCREADER_E_004")) ' the return value of IMGDisconnect is null
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub psSetUserDefineKey(ByVal bFlag As Boolean)
        Dim keyCode(15) As Integer
        Dim vkCode As Integer

        ' Each pass handles one of seven consecutive codes, &H14 to &H1A. When enabling, code
        ' &H14+i is mapped to the single code &H70+i, with the other fifteen slots of keyCode
        ' zero; for i = 2, &H16 maps to &H72.
        For i As Integer = 0 To 6
            vkCode = &H14 + i

            If bFlag = True Then
                For j As Integer = 0 To 15
                    keyCode(j) = 0
                Next
                keyCode(0) = &H70 + i

                SysSetUserDefineKey(1, vkCode, keyCode)
                SysSetUserDefineKey(3, vkCode, keyCode)

                ' These calls repeat with the same arguments on every pass, so only the last
                ' call's effect remains.
                SysSetUserDefineKeyState(True)
                SysSetEnableKeyMode(&H8 Or &H1)
            Else
                SysDeleteUserDefineKeyEx(1, vkCode)
                SysDeleteUserDefineKeyEx(3, vkCode)
                SysSetUserDefineKeyState(False)
                SysSetEnableKeyMode(&H10 Or &H8 Or &H1)
            End If
        Next

    End Sub

    Public Function pfIMGWaitForDecode() As String
        Dim nRet, nLen As Integer
        Dim strBuf As String = ""

        ' The 512-space buffer and the fixed-width strings below are passed to IMGWaitForDecode;
        ' Trim strips leftover spaces from the decoded text.
        For i As Integer = 0 To 511
            strBuf = strBuf + " "
        Next

        Dim strCodeType As String = "    "
        Dim strCodeLen As String = "  "
        Dim strDecSeq As String = "  "

        nLen = 0

        Try
            nRet = IMGWaitForDecode(5000, strBuf, strCodeType, strCodeLen, strDecSeq, nLen, IntPtr.Zero)

            ' Any nonzero return gives an empty string, so callers cannot tell a failed read from
            ' no read.
            If nRet = 0 Then
                pfIMGWaitForDecode = Trim(strBuf)
            Else
                pfIMGWaitForDecode = ""
            End If
        Catch ex As Exception
            Call psDisconnect()
            pfIMGWaitForDecode = ""
        End Try
    End Function


End Class
