' Entry point and shared globals. main loads the add elements under appSettings from the config
' file beside the assembly into g_appSettings. It then requires a ScannerID setting and runs the
' main form. Any startup failure is logged, shown and ends in psAppExit. The globals hold the
' resource manager, settings and helper objects that clsCommon and clsDatabase read.
Imports System.Xml
Imports System.IO
Imports System.Reflection

Module mdlMain
#Region "CONSTANT"
    Public Const DATETIME_FORMAT As String = "dd/MM/yyyy HH:mm:ss"
#End Region

#Region "Global Variables"
    ''' <summary>
    ''' Supplies error texts such as BCREADER_E_001 from the CASIOREADER.ResourceEN resources in the
    ''' assembly containing clsCommon.
    ''' </summary>
    Public rm As System.Resources.ResourceManager = New System.Resources.ResourceManager("CASIOREADER.ResourceEN", GetType(clsCommon).Assembly)
    ''' <summary>
    ''' main reads the settings from this path, and psSetConfig writes them back to it.
    ''' </summary>
    Public g_strConfigFile As String = String.Format("{0}.config", System.Reflection.Assembly.GetExecutingAssembly.Location)
    Public g_appSettings As System.Collections.Specialized.NameValueCollection = New System.Collections.Specialized.NameValueCollection
    Public g_clsCom As clsCommon = New clsCommon
    ''' <summary>
    ''' Left Nothing here; psAppExit checks for that before closing it.
    ''' </summary>
    Public g_clsDb As clsDatabase
    Public g_frmBCReader As Form

    Public g_strScannerID As String

    Public hRFID As Integer
    Public hKBD As Integer
#End Region

    Public Sub main()
        Dim doc As XmlDocument = New XmlDocument
        ' Open the Configuration File
        Try
            If File.Exists(g_strConfigFile) = False Then
                Throw New Exception(rm.GetString("BCREADER_E_001")) ' Config file is missing!
            End If

            doc.Load(g_strConfigFile)

            For Each xn As XmlNode In doc.SelectNodes("/configuration/appSettings/add")
                ' NameValueCollection.Add appends, so a repeated key reads back through
                ' pfGetConfig as a comma-joined value.
                g_appSettings.Add(xn.Attributes("key").Value, xn.Attributes("value").Value)
            Next

            g_strScannerID = g_clsCom.pfGetConfig("ScannerID")
            If IsNothing(g_strScannerID) Then
                Throw New Exception(rm.GetString("BCREADER_E_001") + "ScannerID") 'cannot be found in Config file
            End If

            g_frmBCReader = New frmBCReaderMain()
            ' Run blocks until the form closes; exceptions thrown out of it are also handled by
            ' the Catch below.
            Application.Run(g_frmBCReader)
        Catch ex As Exception
            g_clsCom.psSetErrorLog(ex.Message, ex)
            MsgBox(ex.Message)
            g_clsCom.psAppExit()
        End Try

    End Sub
End Module
