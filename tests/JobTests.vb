Imports System.IO

Public Class JobTests
    Implements IDisposable

    Private ReadOnly m_strConfig As String = File.ReadAllText(g_strConfigFile)

    Public Sub New()
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        File.Delete("casioreader.db")
        MakeDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(g_strConfigFile, m_strConfig)
        File.Delete("casioreader.db")
    End Sub

    <Fact>
    Public Sub StartOpensTheScreenAndF4EndsIt()
        Dim blnShown As Boolean
        RunMain(Sub() blnShown = Form.Visible)
        Assert.True(blnShown)
        Assert.False(Form.Visible)
    End Sub
End Class
