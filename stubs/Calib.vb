' Stand-in for the handheld's imager and key SDK (Calib IMGLibNet and SystemLibNet), a device:
' each line of standard input is one decoded code, and the key calls do nothing.
Imports System.Threading.Tasks

Namespace Calib.IMGLibNet
    Public Module Api
        Private m_pending As Task(Of String)

        Public Function IMGInit() As Integer
            Return 0
        End Function

        Public Function IMGLoadConfigFile(ByVal fileName As String) As Integer
            Return 0
        End Function

        Public Function IMGConnect() As Integer
            Return 0
        End Function

        Public Function IMGDisconnect() As Integer
            Return 0
        End Function

        ' A read that timed out stays pending for the next call.
        Public Function IMGWaitForDecode(ByVal timeout As Integer, ByRef strBuf As String, ByRef strCodeType As String, ByRef strCodeLen As String, ByRef strDecSeq As String, ByRef nLen As Integer, ByVal hWnd As IntPtr) As Integer
            If m_pending Is Nothing Then
                Dim reader As IO.TextReader = Console.In
                m_pending = Task.Run(Function() reader.ReadLine())
            End If
            If Not m_pending.Wait(timeout) Then
                Return 1
            End If
            Dim strLine As String = m_pending.Result
            m_pending = Nothing
            If strLine Is Nothing Then
                Return 1
            End If
            strBuf = strLine
            nLen = strLine.Length
            Return 0
        End Function
    End Module
End Namespace

Namespace Calib.SystemLibNet
    Public Module Api
        Public Function SysSetUserDefineKey(ByVal keyType As Integer, ByVal vkCode As Integer, ByVal keyCode As Integer()) As Integer
            Return 0
        End Function

        Public Function SysSetUserDefineKeyState(ByVal bFlag As Boolean) As Integer
            Return 0
        End Function

        Public Function SysSetEnableKeyMode(ByVal mode As Integer) As Integer
            Return 0
        End Function

        Public Function SysDeleteUserDefineKeyEx(ByVal keyType As Integer, ByVal vkCode As Integer) As Integer
            Return 0
        End Function
    End Module
End Namespace
