' STAND-IN: a small local web server that replaces the outside servers the program talks to
' (master list, roots, dated lists, downloads, preview images, votes file, the track exchange
' site and the rankings site). Everything it answers comes from the folder it serves:
'   /<path>                                    the file <folder>/<path>
'   /get.aspx?action=trackgbx&id=<id>          the file <folder>/tracks/<id>.Gbx
'   /rankings.php?environment=<env>&start=<n>  ten players from <folder>/rankings/<env>.txt (All
'                                              for an empty env), one "name country score" a line,
'                                              best first
' Requests sent through http_proxy ("GET http://host/path") are answered by the same path.
' Anything else answers 404.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Web

Module modStubServer
    Sub Main(ByVal tsArgs() As String)
        Dim oServer As New Server(CInt(tsArgs(0)), tsArgs(1))
        oServer.Start()
        Console.WriteLine("Serving " & Path.GetFullPath(tsArgs(1)) & " on port " & oServer.iPort)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module

Public Class Server
    Private moListener As TcpListener
    Private msRoot As String

    Public Sub New(ByVal iPort As Integer, ByVal sRoot As String)
        msRoot = Path.GetFullPath(sRoot)
        moListener = New TcpListener(IPAddress.Loopback, iPort)
    End Sub

    Public ReadOnly Property iPort() As Integer
        Get
            Return CType(moListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        moListener.Start()
        Dim oThread As New Threading.Thread(AddressOf PAccept)
        oThread.IsBackground = True
        oThread.Start()
    End Sub

    Public Sub [Stop]()
        moListener.Stop()
    End Sub

    Private Sub PAccept()
        Try
            Do
                Dim oClient As TcpClient = moListener.AcceptTcpClient()
                Threading.ThreadPool.QueueUserWorkItem(AddressOf PAnswer, oClient)
            Loop
        Catch ex As SocketException
        End Try
    End Sub

    Private Sub PAnswer(ByVal oState As Object)
        Using oClient As TcpClient = CType(oState, TcpClient), oStream As NetworkStream = oClient.GetStream()
            Dim oReader As New StreamReader(oStream, Encoding.ASCII)
            Dim sTarget As String = oReader.ReadLine().Split(" "c)(1)
            Do
            Loop Until String.IsNullOrEmpty(oReader.ReadLine())
            Dim abBody As Byte() = FBody(sTarget)
            Dim sHead As String = IIf(abBody Is Nothing, "HTTP/1.0 404 Not Found", "HTTP/1.0 200 OK")
            If abBody Is Nothing Then abBody = Encoding.ASCII.GetBytes("Not found")
            sHead &= vbCrLf & "Content-Length: " & abBody.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
            oStream.Write(Encoding.ASCII.GetBytes(sHead), 0, sHead.Length)
            oStream.Write(abBody, 0, abBody.Length)
        End Using
    End Sub

    Private Function FBody(ByVal sTarget As String) As Byte()
        If sTarget.StartsWith("http://") Then
            sTarget = sTarget.Substring(7)
            sTarget = IIf(sTarget.Contains("/"), sTarget.Substring(sTarget.IndexOf("/"c)), "/")
        End If
        Dim sPath As String = HttpUtility.UrlDecode(sTarget.Split("?"c)(0))
        Dim oQuery = HttpUtility.ParseQueryString(IIf(sTarget.Contains("?"), sTarget.Substring(sTarget.IndexOf("?"c) + 1), ""))
        Select Case sPath.ToLower
            Case "/get.aspx"
                sPath = "tracks/" & oQuery("id") & ".Gbx"
            Case "/rankings.php"
                Return FRankings(oQuery("environment"), CInt(oQuery("start")))
        End Select
        Dim sFile As String = Path.GetFullPath(Path.Combine(msRoot, sPath.TrimStart("/"c)))
        If Not sFile.StartsWith(msRoot) OrElse Not File.Exists(sFile) Then Return Nothing
        Return File.ReadAllBytes(sFile)
    End Function

    ''' <summary>
    ''' One page of a ranking: the heading line, then the players of the page on one line, each
    ''' "rank name country score" ended by &lt;br&gt;. Past the last player the line is empty.
    ''' </summary>
    Private Function FRankings(ByVal sEnv As String, ByVal iStart As Integer) As Byte()
        Dim sFile As String = Path.Combine(Path.Combine(msRoot, "rankings"), IIf(sEnv = "", "All", sEnv) & ".txt")
        If Not File.Exists(sFile) Then Return Nothing
        Dim tsLines() As String = File.ReadAllLines(sFile)
        Dim oPage As New StringBuilder
        For i As Integer = iStart To Math.Min(iStart + 9, tsLines.Length - 1)
            Dim tsFields() As String = tsLines(i).Split(" "c)
            oPage.Append((i + 1) & " " & HttpUtility.UrlEncode(tsFields(0)) & " " & HttpUtility.UrlEncode(tsFields(1)) & " " & tsFields(2) & "<br>")
        Next
        Return Encoding.UTF8.GetBytes("<html><body>" & vbLf & "RANK NAME COUNTRY SCORE<br />" & vbLf & oPage.ToString() & vbLf & "</body></html>" & vbLf)
    End Function

End Class
