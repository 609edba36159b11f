Imports System.IO
Imports DRABETRO.Data

''' <summary>
''' Copies skins found in the game cache into the skins folder, and removes the copies again.
''' </summary>
Public Class frmGrabber

    Private moTrad As Traductor

    Public Sub New()
        InitializeComponent()
        ' Trad must come before InitForm, which reads the column titles from moTrad.
        Trad()
        InitForm()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = WM_QUERYENDSESSION Then PQuitter()
    End Sub

    Public Sub Trad()
        moTrad = New Traductor(Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Grabber.xml"))
        moTrad.TradForm(Me)
    End Sub

    Private Sub InitForm()
        ' The banner path is looked up in goListImg by key.
        Panel1.BackgroundImage = Image.FromFile(goListImg("BAN_GRABBER"))
        colSkin.Text = moTrad.Trad("COL_SKIN")
        colType.Text = moTrad.Trad("COL_TYPE")
        colGrabbed.Text = moTrad.Trad("COL_GRABBED")
        PList()
    End Sub

    ''' <summary>
    ''' Each skin of the cache once, however many copies the cache holds.
    ''' </summary>
    Private Sub PList()
        ' Keys are lower-cased names, so "Car.zip" and "car.ZIP" count once, and the first
        ' spelling is the one listed.
        Dim oSeen As New Hashtable
        Dim oFile As clsTMCacheFile
        lstSkins.Items.Clear()
        ' The caller sets sRootCache; a missing folder leaves the list empty.
        If Not Directory.Exists(clsTMCacheFile.sRootCache) Then Exit Sub
        For Each sSkin As String In clsTMCacheFile.GetCacheSkins()
            If Not oSeen.Contains(sSkin.ToLower) Then
                oSeen.Add(sSkin.ToLower, sSkin)
                oFile = New clsTMCacheFile(sSkin)
                With lstSkins.Items.Add(sSkin)
                    ' Tag keeps the exact string that the buttons pass back to clsTMCacheFile.
                    .Tag = sSkin
                    .SubItems.Add(oFile.sType)
                    ' The yes/no text is translated from IsGrabbed.
                    .SubItems.Add(moTrad.Trad(IIf(oFile.IsGrabbed, "LIB_YES", "LIB_NO")))
                End With
            End If
        Next
    End Sub

    Private Sub cmdGrab_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrab.Click
        ' Each selected row is handled separately, so several skins can be grabbed in one click.
        For Each oItem As ListViewItem In lstSkins.SelectedItems
            Dim oFile As New clsTMCacheFile(oItem.Tag)
            oFile.GrabFile()
        Next
        ' The list is rebuilt so the Grabbed column shows the new state.
        PList()
    End Sub

    Private Sub cmdUngrab_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUngrab.Click
        For Each oItem As ListViewItem In lstSkins.SelectedItems
            Dim oFile As New clsTMCacheFile(oItem.Tag)
            oFile.UnGrabFile()
        Next
        PList()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
