Imports System.IO
Imports System.Net
Imports DRABETRO.Data

''' <summary>
''' Downloads one file while showing its progress.
''' </summary>
Public Class frmDownload

    ''' <summary>
    ''' Translator set by Trad, which the constructor calls; PDownload reads it for the file label,
    ''' so Trad has to run before any download.
    ''' </summary>
    Private moTrad As Traductor

    Public Sub New()
        InitializeComponent()
        Trad()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' The base class handles the message first; PQuitter then runs when Windows asks whether
        ' the session may end.
        If m.Msg = WM_QUERYENDSESSION Then PQuitter()
    End Sub

    Public Sub Trad()
        ' The language file path comes from the AppPath and Lang settings, for example
        ' Interface\Lang_FR\Lang_Download.xml when Lang is "FR".
        moTrad = New Traductor(Path.Combine(goPar.Param("AppPath"), "Interface\Lang_" & goPar.Param("Lang") & "\Lang_Download.xml"))
        moTrad.TradForm(Me)
    End Sub

    ''' <summary>
    ''' Downloads sURL to sFile, making its folder. An image gets the extension of its URL. The
    ''' data goes to a temporary file first, so a failure returns False and leaves no partial file.
    ''' </summary>
    Public Function PDownload(ByVal sURL As String, ByVal sFile As String, ByVal iType As DLType) As Boolean
        Dim sTmp As String = ""
        Dim aiData(4095) As Byte
        Dim iRead As Integer
        Dim iTotal As Long
        Try
            If iType = DLType.Image Then sFile = sFile & Path.GetExtension(New Uri(sURL).AbsolutePath)
            sTmp = sFile & ".dl"
            ' A bare file name has an empty folder and skips this step; CreateDirectory does
            ' nothing if the folder already exists.
            If Path.GetDirectoryName(sFile) <> "" Then Directory.CreateDirectory(Path.GetDirectoryName(sFile))
            lblFile.Text = moTrad.Trad("LIB_FILE", Path.GetFileName(sFile))
            Me.Show()
            ' DoEvents lets the form paint before GetResponse blocks the UI thread.
            Application.DoEvents()

            Dim oReq As HttpWebRequest = CType(WebRequest.Create(sURL), HttpWebRequest)
            oReq.KeepAlive = False
            Using oResp As WebResponse = oReq.GetResponse(), oIn As Stream = oResp.GetResponseStream(), oOut As New FileStream(sTmp, FileMode.Create)
                ' ContentLength is -1 when the server sends no length; Max keeps Maximum at 1 or
                ' more.
                prgDL.Maximum = CInt(Math.Max(oResp.ContentLength, 1))
                Do
                    iRead = oIn.Read(aiData, 0, aiData.Length)
                    ' The last Read returns 0, so the final pass writes nothing and the loop then
                    ' ends.
                    oOut.Write(aiData, 0, iRead)
                    iTotal += iRead
                    ' Min clamps the value; with an unknown length (Maximum 1) the bar shows full
                    ' after the first block.
                    prgDL.Value = CInt(Math.Min(iTotal, prgDL.Maximum))
                    Application.DoEvents()
                Loop While iRead > 0
            End Using
            ' File.Move throws if the target exists, so an older copy is removed first.
            If File.Exists(sFile) Then File.Delete(sFile)
            File.Move(sTmp, sFile)
            Return True
        Catch ex As Exception
            Try
                ' The inner Try keeps a failed delete from replacing the False result.
                If sTmp <> "" AndAlso File.Exists(sTmp) Then File.Delete(sTmp)
            Catch
            End Try
            Return False
        Finally
            ' Finally closes the form on success and failure alike; the return value is already
            ' set.
            Me.Close()
        End Try
    End Function

End Class
