Imports System.IO
Imports DRABETRO.Data

''' <summary>
''' Edits the settings a user chooses. OK stores and saves them; a new language shows at the
''' next start.
''' </summary>
Public Class frmOptions

    Private moTrad As Traductor

    Public Sub New()
        InitializeComponent()
        ' Trad comes first because the form's texts come from moTrad.
        Trad()
        InitForm()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = WM_QUERYENDSESSION Then PQuitter()
    End Sub

    Public Sub Trad()
        moTrad = New Traductor(Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Options.xml"))
        moTrad.TradForm(Me)
    End Sub

    Private Sub InitForm()
        Panel1.BackgroundImage = Image.FromFile(goListImg("BAN_OPTIONS"))
        ' Each folder Interface\Lang_XX is a language.
        For Each sDir As String In Directory.GetDirectories(Path.Combine(goPar.Param("AppPath"), "Interface"), "Lang_*")
            ' Substring(5) drops "Lang_", so the folder "Lang_FR" gives "FR".
            cboLang.Items.Add(Path.GetFileName(sDir).Substring(5))
        Next
        ' If the saved language has no folder, nothing is selected, and OK then keeps the old Lang
        ' value.
        cboLang.SelectedItem = goPar.Param("Lang")
        txtSUPath.Text = goPar.Param("SUPath")
        txtTMPath.Text = goPar.Param("TMPath")
        txtVideoViewer.Text = goPar.Param("VideoViewer")
        txtAudioViewer.Text = goPar.Param("AudioViewer")
        txtImageViewer.Text = goPar.Param("ImageViewer")
        ' Flags are stored as "1" or "0"; any other stored value shows as unchecked.
        chkToolbar.Checked = (goPar.Param("Toolbar") = "1")
        chkAutoSynchro.Checked = (goPar.Param("AutoSynchro") = "1")
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' Lang changes only when an item is selected.
        If cboLang.SelectedItem IsNot Nothing Then goPar.Param("Lang") = cboLang.SelectedItem
        goPar.Param("SUPath") = txtSUPath.Text
        goPar.Param("TMPath") = txtTMPath.Text
        goPar.Param("VideoViewer") = txtVideoViewer.Text
        goPar.Param("AudioViewer") = txtAudioViewer.Text
        goPar.Param("ImageViewer") = txtImageViewer.Text
        ' IIf returns an Object holding "1" or "0", which is stored back as text.
        goPar.Param("Toolbar") = IIf(chkToolbar.Checked, "1", "0")
        goPar.Param("AutoSynchro") = IIf(chkAutoSynchro.Checked, "1", "0")
        ' Settings are written to storage only here; until this point they were held in goPar.
        goPar.SaveParams()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        ' Cancel closes without assigning anything, so goPar keeps its earlier values.
        Me.Close()
    End Sub

End Class
