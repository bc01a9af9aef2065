<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBCReaderMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tmrSysDate = New System.Windows.Forms.Timer
        Me.lblSystemName = New System.Windows.Forms.Label
        Me.lblIDNO = New System.Windows.Forms.Label
        Me.lblCurrentDate = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblStation = New System.Windows.Forms.Label
        Me.cmbScanner = New System.Windows.Forms.ComboBox
        Me.lblLastIDNO = New System.Windows.Forms.Label
        Me.lblLastIDNO1 = New System.Windows.Forms.Label
        Me.lblIDNo1 = New System.Windows.Forms.Label
        Me.btnAction = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrSysDate
        '
        Me.tmrSysDate.Enabled = True
        Me.tmrSysDate.Interval = 1000
        '
        'lblSystemName
        '
        Me.lblSystemName.BackColor = System.Drawing.Color.Navy
        Me.lblSystemName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblSystemName.ForeColor = System.Drawing.Color.White
        Me.lblSystemName.Location = New System.Drawing.Point(0, 2)
        Me.lblSystemName.Name = "lblSystemName"
        Me.lblSystemName.Size = New System.Drawing.Size(240, 29)
        Me.lblSystemName.Text = "GARRONO BC Reader"
        '
        'lblIDNO
        '
        Me.lblIDNO.BackColor = System.Drawing.Color.Black
        Me.lblIDNO.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold)
        Me.lblIDNO.ForeColor = System.Drawing.Color.White
        Me.lblIDNO.Location = New System.Drawing.Point(10, 43)
        Me.lblIDNO.Name = "lblIDNO"
        Me.lblIDNO.Size = New System.Drawing.Size(211, 41)
        Me.lblIDNO.Text = "- - - - - - - - -"
        Me.lblIDNO.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblCurrentDate
        '
        Me.lblCurrentDate.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCurrentDate.ForeColor = System.Drawing.Color.Yellow
        Me.lblCurrentDate.Location = New System.Drawing.Point(172, 3)
        Me.lblCurrentDate.Name = "lblCurrentDate"
        Me.lblCurrentDate.Size = New System.Drawing.Size(64, 29)
        Me.lblCurrentDate.Text = "21/10/2014 13:20:00"
        Me.lblCurrentDate.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblStation)
        Me.Panel1.Controls.Add(Me.cmbScanner)
        Me.Panel1.Controls.Add(Me.lblLastIDNO)
        Me.Panel1.Controls.Add(Me.lblLastIDNO1)
        Me.Panel1.Controls.Add(Me.lblIDNo1)
        Me.Panel1.Controls.Add(Me.lblIDNO)
        Me.Panel1.Location = New System.Drawing.Point(5, 35)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(229, 176)
        '
        'lblStation
        '
        Me.lblStation.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStation.Location = New System.Drawing.Point(10, 125)
        Me.lblStation.Name = "lblStation"
        Me.lblStation.Size = New System.Drawing.Size(72, 14)
        Me.lblStation.Text = "Select Station"
        Me.lblStation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbScanner
        '
        Me.cmbScanner.Items.Add("kfmrfid-a1")
        Me.cmbScanner.Items.Add("kfmrfid-a2")
        Me.cmbScanner.Items.Add("kfmrfid-a3")
        Me.cmbScanner.Location = New System.Drawing.Point(10, 142)
        Me.cmbScanner.Name = "cmbScanner"
        Me.cmbScanner.Size = New System.Drawing.Size(101, 23)
        Me.cmbScanner.TabIndex = 10
        '
        'lblLastIDNO
        '
        Me.lblLastIDNO.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblLastIDNO.Location = New System.Drawing.Point(117, 149)
        Me.lblLastIDNO.Name = "lblLastIDNO"
        Me.lblLastIDNO.Size = New System.Drawing.Size(104, 19)
        Me.lblLastIDNO.Text = "---------"
        Me.lblLastIDNO.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLastIDNO1
        '
        Me.lblLastIDNO1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblLastIDNO1.Location = New System.Drawing.Point(149, 133)
        Me.lblLastIDNO1.Name = "lblLastIDNO1"
        Me.lblLastIDNO1.Size = New System.Drawing.Size(72, 14)
        Me.lblLastIDNO1.Text = "Last Scanned"
        Me.lblLastIDNO1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIDNo1
        '
        Me.lblIDNo1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.lblIDNo1.Location = New System.Drawing.Point(15, 19)
        Me.lblIDNo1.Name = "lblIDNo1"
        Me.lblIDNo1.Size = New System.Drawing.Size(58, 24)
        Me.lblIDNo1.Text = "IDNO"
        '
        'btnAction
        '
        Me.btnAction.BackColor = System.Drawing.Color.Gold
        Me.btnAction.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.btnAction.Location = New System.Drawing.Point(7, 223)
        Me.btnAction.Name = "btnAction"
        Me.btnAction.Size = New System.Drawing.Size(229, 37)
        Me.btnAction.TabIndex = 5
        Me.btnAction.Text = "Scan"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Gold
        Me.btnCancel.Enabled = False
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Location = New System.Drawing.Point(7, 271)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(229, 37)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'frmBCReaderMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 320)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAction)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblCurrentDate)
        Me.Controls.Add(Me.lblSystemName)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBCReaderMain"
        Me.Text = "BCREADERFRM0"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrSysDate As System.Windows.Forms.Timer
    Friend WithEvents lblSystemName As System.Windows.Forms.Label
    Friend WithEvents lblIDNO As System.Windows.Forms.Label
    Friend WithEvents lblCurrentDate As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblIDNo1 As System.Windows.Forms.Label
    Friend WithEvents btnAction As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblLastIDNO As System.Windows.Forms.Label
    Friend WithEvents lblLastIDNO1 As System.Windows.Forms.Label
    Friend WithEvents cmbScanner As System.Windows.Forms.ComboBox
    Friend WithEvents lblStation As System.Windows.Forms.Label
End Class
