<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
    Friend WithEvents lblLang As System.Windows.Forms.Label
    Friend WithEvents cboLang As System.Windows.Forms.ComboBox
    Friend WithEvents lblSUPath As System.Windows.Forms.Label
    Friend WithEvents txtSUPath As System.Windows.Forms.TextBox
    Friend WithEvents lblTMPath As System.Windows.Forms.Label
    Friend WithEvents txtTMPath As System.Windows.Forms.TextBox
    Friend WithEvents lblVideoViewer As System.Windows.Forms.Label
    Friend WithEvents txtVideoViewer As System.Windows.Forms.TextBox
    Friend WithEvents lblAudioViewer As System.Windows.Forms.Label
    Friend WithEvents txtAudioViewer As System.Windows.Forms.TextBox
    Friend WithEvents lblImageViewer As System.Windows.Forms.Label
    Friend WithEvents txtImageViewer As System.Windows.Forms.TextBox
    Friend WithEvents chkToolbar As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoSynchro As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblLang = New System.Windows.Forms.Label()
        Me.cboLang = New System.Windows.Forms.ComboBox()
        Me.lblSUPath = New System.Windows.Forms.Label()
        Me.txtSUPath = New System.Windows.Forms.TextBox()
        Me.lblTMPath = New System.Windows.Forms.Label()
        Me.txtTMPath = New System.Windows.Forms.TextBox()
        Me.lblVideoViewer = New System.Windows.Forms.Label()
        Me.txtVideoViewer = New System.Windows.Forms.TextBox()
        Me.lblAudioViewer = New System.Windows.Forms.Label()
        Me.txtAudioViewer = New System.Windows.Forms.TextBox()
        Me.lblImageViewer = New System.Windows.Forms.Label()
        Me.txtImageViewer = New System.Windows.Forms.TextBox()
        Me.chkToolbar = New System.Windows.Forms.CheckBox()
        Me.chkAutoSynchro = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(472, 50)
        '
        'lblLang
        '
        Me.lblLang.Location = New System.Drawing.Point(12, 76)
        Me.lblLang.Name = "lblLang"
        Me.lblLang.Size = New System.Drawing.Size(140, 16)
        Me.lblLang.Tag = "LAB_LANG"
        Me.lblLang.Text = "? LAB_LANG"
        '
        'cboLang
        '
        Me.cboLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLang.Location = New System.Drawing.Point(160, 72)
        Me.cboLang.Name = "cboLang"
        Me.cboLang.Size = New System.Drawing.Size(324, 21)
        Me.cboLang.TabIndex = 0
        '
        'lblSUPath
        '
        Me.lblSUPath.Location = New System.Drawing.Point(12, 104)
        Me.lblSUPath.Name = "lblSUPath"
        Me.lblSUPath.Size = New System.Drawing.Size(140, 16)
        Me.lblSUPath.Tag = "LAB_SUPATH"
        Me.lblSUPath.Text = "? LAB_SUPATH"
        '
        'txtSUPath
        '
        Me.txtSUPath.Location = New System.Drawing.Point(160, 100)
        Me.txtSUPath.Name = "txtSUPath"
        Me.txtSUPath.Size = New System.Drawing.Size(324, 20)
        Me.txtSUPath.TabIndex = 1
        '
        'lblTMPath
        '
        Me.lblTMPath.Location = New System.Drawing.Point(12, 132)
        Me.lblTMPath.Name = "lblTMPath"
        Me.lblTMPath.Size = New System.Drawing.Size(140, 16)
        Me.lblTMPath.Tag = "LAB_TMPATH"
        Me.lblTMPath.Text = "? LAB_TMPATH"
        '
        'txtTMPath
        '
        Me.txtTMPath.Location = New System.Drawing.Point(160, 128)
        Me.txtTMPath.Name = "txtTMPath"
        Me.txtTMPath.Size = New System.Drawing.Size(324, 20)
        Me.txtTMPath.TabIndex = 2
        '
        'lblVideoViewer
        '
        Me.lblVideoViewer.Location = New System.Drawing.Point(12, 160)
        Me.lblVideoViewer.Name = "lblVideoViewer"
        Me.lblVideoViewer.Size = New System.Drawing.Size(140, 16)
        Me.lblVideoViewer.Tag = "LAB_VIDEO"
        Me.lblVideoViewer.Text = "? LAB_VIDEO"
        '
        'txtVideoViewer
        '
        Me.txtVideoViewer.Location = New System.Drawing.Point(160, 156)
        Me.txtVideoViewer.Name = "txtVideoViewer"
        Me.txtVideoViewer.Size = New System.Drawing.Size(324, 20)
        Me.txtVideoViewer.TabIndex = 3
        '
        'lblAudioViewer
        '
        Me.lblAudioViewer.Location = New System.Drawing.Point(12, 188)
        Me.lblAudioViewer.Name = "lblAudioViewer"
        Me.lblAudioViewer.Size = New System.Drawing.Size(140, 16)
        Me.lblAudioViewer.Tag = "LAB_AUDIO"
        Me.lblAudioViewer.Text = "? LAB_AUDIO"
        '
        'txtAudioViewer
        '
        Me.txtAudioViewer.Location = New System.Drawing.Point(160, 184)
        Me.txtAudioViewer.Name = "txtAudioViewer"
        Me.txtAudioViewer.Size = New System.Drawing.Size(324, 20)
        Me.txtAudioViewer.TabIndex = 4
        '
        'lblImageViewer
        '
        Me.lblImageViewer.Location = New System.Drawing.Point(12, 216)
        Me.lblImageViewer.Name = "lblImageViewer"
        Me.lblImageViewer.Size = New System.Drawing.Size(140, 16)
        Me.lblImageViewer.Tag = "LAB_IMAGE"
        Me.lblImageViewer.Text = "? LAB_IMAGE"
        '
        'txtImageViewer
        '
        Me.txtImageViewer.Location = New System.Drawing.Point(160, 212)
        Me.txtImageViewer.Name = "txtImageViewer"
        Me.txtImageViewer.Size = New System.Drawing.Size(324, 20)
        Me.txtImageViewer.TabIndex = 5
        '
        'chkToolbar
        '
        Me.chkToolbar.Location = New System.Drawing.Point(160, 240)
        Me.chkToolbar.Name = "chkToolbar"
        Me.chkToolbar.Size = New System.Drawing.Size(324, 16)
        Me.chkToolbar.TabIndex = 6
        Me.chkToolbar.Tag = "CHK_TOOLBAR"
        Me.chkToolbar.Text = "? CHK_TOOLBAR"
        '
        'chkAutoSynchro
        '
        Me.chkAutoSynchro.Location = New System.Drawing.Point(160, 264)
        Me.chkAutoSynchro.Name = "chkAutoSynchro"
        Me.chkAutoSynchro.Size = New System.Drawing.Size(324, 16)
        Me.chkAutoSynchro.TabIndex = 7
        Me.chkAutoSynchro.Tag = "CHK_AUTOSYNCHRO"
        Me.chkAutoSynchro.Text = "? CHK_AUTOSYNCHRO"
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(128, 292)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(172, 28)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Tag = "CMD_OK"
        Me.cmdOK.Text = "? CMD_OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(312, 292)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(172, 28)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Tag = "CMD_CANCEL"
        Me.cmdCancel.Text = "? CMD_CANCEL"
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(498, 332)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblLang)
        Me.Controls.Add(Me.cboLang)
        Me.Controls.Add(Me.lblSUPath)
        Me.Controls.Add(Me.txtSUPath)
        Me.Controls.Add(Me.lblTMPath)
        Me.Controls.Add(Me.txtTMPath)
        Me.Controls.Add(Me.lblVideoViewer)
        Me.Controls.Add(Me.txtVideoViewer)
        Me.Controls.Add(Me.lblAudioViewer)
        Me.Controls.Add(Me.txtAudioViewer)
        Me.Controls.Add(Me.lblImageViewer)
        Me.Controls.Add(Me.txtImageViewer)
        Me.Controls.Add(Me.chkToolbar)
        Me.Controls.Add(Me.chkAutoSynchro)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "FRM_OPTIONS"
        Me.Text = "? FRM_OPTIONS"
        Me.ResumeLayout(False)

    End Sub

End Class
