' Shared helpers for reading and saving app settings, appending to an error log beside the
' assembly, and shutting the app down. Shutdown restores the Windows CE taskbar through coredll
' P/Invoke. pfGetConfig reads g_appSettings, which main fills. psSetConfig updates both that
' collection and the config XML file. psAppExit closes g_clsDb only if it was created, then exits
' the application.
Imports System.Reflection
Imports System.Xml
Imports System.IO

Public Class clsCommon
    ''' <summary>
    ''' coredll.dll is the Windows CE system library; the class name is marshalled by reference as a
    ''' VB string.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("coredll.dll", EntryPoint:="FindWindow", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function FindWindow(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef className As String, ByVal windowName As String) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("coredll.dll", EntryPoint:="ShowWindow", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ShowWindow(ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("coredll.dll", EntryPoint:="EnableWindow", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function EnableWindow(ByVal hwnd As Integer, ByVal bEnable As Boolean) As Integer
    End Function

    Public Function pfGetConfig(ByVal strKey As String) As String
        Dim strAppSetting As String = g_appSettings(strKey)

        ' A missing key and an empty value both return Nothing, so callers such as main test with
        ' IsNothing.
        If String.IsNullOrEmpty(strAppSetting) Then
            Return Nothing
        Else
            Return strAppSetting
        End If
    End Function

    Public Sub psSetConfig(ByVal strKey As String, ByVal strValue As String)

        Try
            g_appSettings.Remove(strKey)
            g_appSettings.Add(strValue, strKey)

            ' Only an existing add element with a matching key is rewritten; a key absent from the
            ' file changes memory but is never saved.
            Dim xmlConfig As XmlDocument = New XmlDocument
            xmlConfig.Load(g_strConfigFile)
            For Each xn As XmlNode In xmlConfig.SelectNodes("/configuration/appSettings/add")
                If xn.Attributes("key").Value = strKey Then
                    xn.Attributes("value").Value = strValue
                    Exit For
                End If
            Next
            xmlConfig.Save(g_strConfigFile)
        Catch ex As Exception
            ' Failures are logged and shown but not rethrown, so the caller carries on as if the
            ' save succeeded.
            psSetErrorLog("Set Config failed", ex)
            MsgBox("Set Config failed")
        End Try

    End Sub

    Public Sub psSetErrorLog(ByVal strMessage As String, Optional ByVal eException As Exception = Nothing)
        ' The log file sits next to the assembly, named after its Location with ".log" appended.
        ' Only the stack trace of the exception is written, not its message.
        Dim strLogFile As String = String.Format("{0}.log", System.Reflection.Assembly.GetExecutingAssembly.Location)

        ' The writer opens in append mode before the Try, so a failure to open the log propagates
        ' to the caller instead of being caught.
        Dim sw As StreamWriter = New StreamWriter(strLogFile, True)
        Dim strNowLog As String = Now.ToString & " - " & strMessage

        Try
            If Not eException Is Nothing Then
                strNowLog = strNowLog & " - " & eException.StackTrace
            End If

            sw.WriteLine(strNowLog)
            sw.Close()
        Catch ex As Exception
            sw.Close()
        End Try
    End Sub

    Public Sub psAppExit()
        Dim hwnd As Integer
        ' On Windows CE this is the taskbar's window class; passing no window name makes
        ' FindWindow match on class alone.
        Dim class_name As String = "HHTaskBar"
        Dim window_name As String = Nothing

        ' Find the window.
        hwnd = FindWindow(class_name, window_name)

        ' Re-enables and shows that window so the device shell is usable again after the app ends.
        EnableWindow(hwnd, True)
        ShowWindow(hwnd, 1)

        ' g_clsDb is still Nothing when startup fails before the form creates it, as on main's
        ' error path.
        If Not IsNothing(g_clsDb) Then
            g_clsDb.close()
        End If

        Application.Exit()
    End Sub
End Class
