Partial Class frmTMXHelper
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdBackup = New System.Windows.Forms.Button
        Me.lblInfo = New System.Windows.Forms.Label
        Me.lstMap = New System.Windows.Forms.ListView
        Me.colMap = New System.Windows.Forms.ColumnHeader
        Me.colAuthor = New System.Windows.Forms.ColumnHeader
        Me.colDate = New System.Windows.Forms.ColumnHeader
        Me.colFile = New System.Windows.Forms.ColumnHeader
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblPath = New System.Windows.Forms.Label
        Me.cmdChange = New System.Windows.Forms.Button
        Me.txtBackup = New System.Windows.Forms.TextBox
        Me.dlgDir = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdAnalyser = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lnkTMX = New System.Windows.Forms.LinkLabel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(8, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(500, 50)
        Me.Panel1.TabIndex = 1
        '
        'cmdBackup
        '
        Me.cmdBackup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBackup.Location = New System.Drawing.Point(252, 156)
        Me.cmdBackup.Name = "cmdBackup"
        Me.cmdBackup.Size = New System.Drawing.Size(232, 24)
        Me.cmdBackup.TabIndex = 14
        Me.cmdBackup.Tag = "CMD_UNINSTALL"
        Me.cmdBackup.Text = "? Uninstall"
        '
        'lblInfo
        '
        Me.lblInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInfo.Location = New System.Drawing.Point(12, 20)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(472, 16)
        Me.lblInfo.TabIndex = 16
        Me.lblInfo.Tag = "LAB_IE"
        Me.lblInfo.Text = "? Info"
        '
        'lstMap
        '
        Me.lstMap.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colMap, Me.colAuthor, Me.colDate, Me.colFile})
        Me.lstMap.FullRowSelect = True
        Me.lstMap.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMap.HideSelection = False
        Me.lstMap.Location = New System.Drawing.Point(12, 20)
        Me.lstMap.Name = "lstMap"
        Me.lstMap.Size = New System.Drawing.Size(472, 128)
        Me.lstMap.TabIndex = 17
        Me.lstMap.View = System.Windows.Forms.View.Details
        '
        'colMap
        '
        Me.colMap.Text = "? Map"
        Me.colMap.Width = 230
        '
        'colAuthor
        '
        Me.colAuthor.Text = "? Author"
        Me.colAuthor.Width = 130
        '
        'colDate
        '
        Me.colDate.Text = "? Installed"
        Me.colDate.Width = 80
        '
        'colFile
        '
        Me.colFile.Width = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Location = New System.Drawing.Point(12, 36)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(472, 50)
        Me.Panel2.TabIndex = 18
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Location = New System.Drawing.Point(12, 116)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(472, 50)
        Me.Panel3.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(12, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(472, 16)
        Me.Label1.TabIndex = 20
        Me.Label1.Tag = "LAB_FF"
        Me.Label1.Text = "? Info"
        '
        'lblPath
        '
        Me.lblPath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPath.Location = New System.Drawing.Point(12, 184)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(88, 16)
        Me.lblPath.TabIndex = 23
        Me.lblPath.Tag = "LAB_FOLDER"
        Me.lblPath.Text = "Label1"
        '
        'cmdChange
        '
        Me.cmdChange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdChange.Location = New System.Drawing.Point(356, 208)
        Me.cmdChange.Name = "cmdChange"
        Me.cmdChange.Size = New System.Drawing.Size(128, 24)
        Me.cmdChange.TabIndex = 22
        Me.cmdChange.Tag = "CMD_CHANGE"
        Me.cmdChange.Text = "? OK"
        '
        'txtBackup
        '
        Me.txtBackup.Location = New System.Drawing.Point(100, 184)
        Me.txtBackup.Name = "txtBackup"
        Me.txtBackup.ReadOnly = True
        Me.txtBackup.Size = New System.Drawing.Size(384, 20)
        Me.txtBackup.TabIndex = 21
        Me.txtBackup.TabStop = False
        Me.txtBackup.Text = ""
        '
        'dlgDir
        '
        Me.dlgDir.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'cmdAnalyser
        '
        Me.cmdAnalyser.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAnalyser.Location = New System.Drawing.Point(12, 156)
        Me.cmdAnalyser.Name = "cmdAnalyser"
        Me.cmdAnalyser.Size = New System.Drawing.Size(232, 24)
        Me.cmdAnalyser.TabIndex = 24
        Me.cmdAnalyser.Tag = "CMD_ANALYSE"
        Me.cmdAnalyser.Text = "? Analyser"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lnkTMX)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lblPath)
        Me.GroupBox1.Controls.Add(Me.cmdChange)
        Me.GroupBox1.Controls.Add(Me.txtBackup)
        Me.GroupBox1.Controls.Add(Me.lblInfo)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(500, 244)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = "GRP_INSTALL"
        Me.GroupBox1.Text = "GRP_INSTALL"
        '
        'lnkTMX
        '
        Me.lnkTMX.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lnkTMX.Location = New System.Drawing.Point(12, 220)
        Me.lnkTMX.Name = "lnkTMX"
        Me.lnkTMX.Size = New System.Drawing.Size(280, 16)
        Me.lnkTMX.TabIndex = 26
        Me.lnkTMX.TabStop = True
        Me.lnkTMX.Tag = "CMD_TMX"
        Me.lnkTMX.Text = "? TMX"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdBackup)
        Me.GroupBox2.Controls.Add(Me.cmdAnalyser)
        Me.GroupBox2.Controls.Add(Me.lstMap)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 324)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(500, 192)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Tag = "GRP_UNINSTALL"
        Me.GroupBox2.Text = "GroupBox2"
        '
        'frmTMXHelper
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(518, 524)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTMXHelper"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FRM_TMXHELPER"
        Me.Text = "? TMX Helper"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub 'InitializeComponent

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdBackup As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents colAuthor As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents colDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstMap As System.Windows.Forms.ListView
    Friend WithEvents colMap As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents cmdChange As System.Windows.Forms.Button
    Friend WithEvents txtBackup As System.Windows.Forms.TextBox
    Friend WithEvents dlgDir As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdAnalyser As System.Windows.Forms.Button
    Friend WithEvents colFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lnkTMX As System.Windows.Forms.LinkLabel
End Class
