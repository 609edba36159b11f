<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSolver
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lstRep As System.Windows.Forms.ListView
    Friend WithEvents colRep As System.Windows.Forms.ColumnHeader
    Friend WithEvents colOwner As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lstRep = New System.Windows.Forms.ListView()
        Me.colRep = New System.Windows.Forms.ColumnHeader()
        Me.colOwner = New System.Windows.Forms.ColumnHeader()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(472, 50)
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(12, 72)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(472, 16)
        Me.lblInfo.Tag = "LBL_INFO"
        Me.lblInfo.Text = "? LBL_INFO"
        '
        'lstRep
        '
        Me.lstRep.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colRep, Me.colOwner})
        Me.lstRep.FullRowSelect = True
        Me.lstRep.HideSelection = False
        Me.lstRep.View = System.Windows.Forms.View.Details
        Me.lstRep.Location = New System.Drawing.Point(12, 92)
        Me.lstRep.Name = "lstRep"
        Me.lstRep.Size = New System.Drawing.Size(472, 216)
        Me.lstRep.TabIndex = 0
        '
        'colRep
        '
        Me.colRep.Width = 330
        '
        'colOwner
        '
        Me.colOwner.Width = 120
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDelete.Location = New System.Drawing.Point(12, 316)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(172, 28)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Tag = "CMD_DELETE"
        Me.cmdDelete.Text = "? CMD_DELETE"
        '
        'cmdClose
        '
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(312, 316)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(172, 28)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Tag = "CMD_CLOSE"
        Me.cmdClose.Text = "? CMD_CLOSE"
        '
        'frmSolver
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(498, 356)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lstRep)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSolver"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FRM_SOLVER"
        Me.Text = "? FRM_SOLVER"
        Me.ResumeLayout(False)

    End Sub

End Class
