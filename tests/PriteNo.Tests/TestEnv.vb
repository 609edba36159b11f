Imports ICSharpCode.SharpZipLib.Zip

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Program folders and game folders made for one test, and the stand-in server.
''' </summary>
Friend Module TestEnv

    Friend ReadOnly sShipped As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)

    Friend Function FNewDir() As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "PriteNoTest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Return sDir
    End Function

    ''' <summary>
    ''' A program folder with the shipped Interface and the given settings, loaded as the start
    ''' loads it.
    ''' </summary>
    Friend Function FStartApp(Optional ByVal sParams As String = "") As String
        Dim sApp As String = FNewDir()
        For Each sFile As String In Directory.GetFiles(Path.Combine(sShipped, "Interface"), "*", SearchOption.AllDirectories)
            Dim sDest As String = sApp & sFile.Substring(sShipped.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(sDest))
            File.Copy(sFile, sDest)
        Next
        Directory.CreateDirectory(Path.Combine(sApp, "Data"))
        File.WriteAllText(Path.Combine(sApp, "Data", "Params.xml"), "<params>" & sParams & "</params>")
        PriteNo.modMain.PLoad(sApp)
        Return sApp
    End Function

    Friend Function FParam(ByVal sName As String, ByVal sValue As String) As String
        Return "<param id=""" & sName & """>" & sValue & "</param>"
    End Function

    Friend Sub PWrite(ByVal sFile As String, ByVal sText As String)
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        File.WriteAllText(sFile, sText)
    End Sub

    ''' <summary>
    ''' A zip holding each name with its own name as content.
    ''' </summary>
    Friend Sub PZip(ByVal sZip As String, ByVal ParamArray tsEntries() As String)
        Directory.CreateDirectory(Path.GetDirectoryName(sZip))
        Using oZip As New ZipOutputStream(File.Create(sZip))
            For Each sEntry As String In tsEntries
                oZip.PutNextEntry(New ZipEntry(sEntry))
                Dim ab() As Byte = Text.Encoding.ASCII.GetBytes(sEntry)
                oZip.Write(ab, 0, ab.Length)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The stand-in server on a free port, serving sRoot.
    ''' </summary>
    Friend Function FServe(ByVal sRoot As String) As StubServer.Server
        Dim oServer As New StubServer.Server(0, sRoot)
        oServer.Start()
        Return oServer
    End Function

End Module

''' <summary>
''' Answers the message boxes shown while it lives, and keeps their texts.
''' </summary>
Friend Class MsgBoxAnswer
    Implements IDisposable

    Friend ReadOnly tsTexts As New List(Of String)
    Private ReadOnly meAnswer As DialogResult
    Private WithEvents moTimer As New Timer With {.Interval = 50}

    Friend Sub New(ByVal eAnswer As DialogResult)
        meAnswer = eAnswer
        moTimer.Start()
    End Sub

    Private Sub moTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles moTimer.Tick
        For Each oForm As Form In Application.OpenForms
            If oForm.GetType().Name = "MessageBoxForm" AndAlso oForm.Visible Then
                tsTexts.Add(CStr(oForm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm)))
                oForm.DialogResult = meAnswer
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Dispose()
    End Sub

End Class
