<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSwapper
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents colAction As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdDup As System.Windows.Forms.Button
    Friend WithEvents cmdSuppr As System.Windows.Forms.Button
    Friend WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents cmdSwap As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents chkBackup As System.Windows.Forms.CheckBox
    Friend WithEvents lstConf As System.Windows.Forms.ListView
    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstConf = New System.Windows.Forms.ListView()
        Me.colAction = New System.Windows.Forms.ColumnHeader()
        Me.colStatus = New System.Windows.Forms.ColumnHeader()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdDup = New System.Windows.Forms.Button()
        Me.cmdSuppr = New System.Windows.Forms.Button()
        Me.cmdRename = New System.Windows.Forms.Button()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.cmdSwap = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.chkBackup = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lstConf
        '
        Me.lstConf.AutoArrange = False
        Me.lstConf.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAction, Me.colStatus})
        Me.lstConf.FullRowSelect = True
        Me.lstConf.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstConf.HideSelection = False
        Me.lstConf.Location = New System.Drawing.Point(12, 76)
        Me.lstConf.MultiSelect = False
        Me.lstConf.Name = "lstConf"
        Me.lstConf.Size = New System.Drawing.Size(288, 108)
        Me.lstConf.TabIndex = 0
        Me.lstConf.View = System.Windows.Forms.View.Details
        '
        'colAction
        '
        Me.colAction.Width = 200
        '
        'colStatus
        '
        Me.colStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(13, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(472, 50)
        Me.Panel1.TabIndex = 1
        '
        'cmdDup
        '
        Me.cmdDup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDup.Location = New System.Drawing.Point(312, 96)
        Me.cmdDup.Name = "cmdDup"
        Me.cmdDup.Size = New System.Drawing.Size(172, 24)
        Me.cmdDup.TabIndex = 2
        Me.cmdDup.Tag = "CMD_DUP"
        Me.cmdDup.Text = "? Dupliquer"
        '
        'cmdSuppr
        '
        Me.cmdSuppr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSuppr.Location = New System.Drawing.Point(312, 128)
        Me.cmdSuppr.Name = "cmdSuppr"
        Me.cmdSuppr.Size = New System.Drawing.Size(172, 24)
        Me.cmdSuppr.TabIndex = 4
        Me.cmdSuppr.Tag = "CMD_SUP"
        Me.cmdSuppr.Text = "? Supprimer"
        '
        'cmdRename
        '
        Me.cmdRename.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdRename.Location = New System.Drawing.Point(312, 196)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(172, 24)
        Me.cmdRename.TabIndex = 5
        Me.cmdRename.Tag = "CMD_REN"
        Me.cmdRename.Text = "? Renommer"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(12, 196)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(288, 20)
        Me.txtName.TabIndex = 6
        Me.txtName.Text = ""
        '
        'cmdSwap
        '
        Me.cmdSwap.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSwap.Location = New System.Drawing.Point(128, 264)
        Me.cmdSwap.Name = "cmdSwap"
        Me.cmdSwap.Size = New System.Drawing.Size(172, 40)
        Me.cmdSwap.TabIndex = 7
        Me.cmdSwap.Tag = "CMD_SWAP"
        Me.cmdSwap.Text = "? Use"
        '
        'cmdClose
        '
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(312, 264)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(172, 40)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Tag = "CMD_CLOSE"
        Me.cmdClose.Text = "? Quit"
        '
        'chkBackup
        '
        Me.chkBackup.Location = New System.Drawing.Point(128, 236)
        Me.chkBackup.Name = "chkBackup"
        Me.chkBackup.Size = New System.Drawing.Size(352, 16)
        Me.chkBackup.TabIndex = 9
        Me.chkBackup.Tag = "CHK_BACKUP"
        Me.chkBackup.Text = "? Conserver"
        '
        'frmSwapper
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(498, 316)
        Me.Controls.Add(Me.chkBackup)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSwap)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.cmdRename)
        Me.Controls.Add(Me.cmdSuppr)
        Me.Controls.Add(Me.cmdDup)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lstConf)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfigSwapper"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FRM_SWAPPER"
        Me.Text = "? Synchro"
        Me.ResumeLayout(False)

    End Sub

End Class
