' Links skin files to their copies in a cache folder, where each file is named with a prefix, an
' underscore and the URL-encoded relative path. GetCacheSkins lists the decoded paths found in the
' cache. An instance classifies one path, finds its newest cache copy and copies it into the skins
' folder with a .txt marker beside it; IsGrabbed checks for that marker and UnGrabFile removes it.
' Both shared root folders must be set before any call.
Imports System.IO
Imports System.Web
Imports System.Text

Public Class clsTMCacheFile
    Public Shared sRootCache As String
    Public Shared sRootSkins As String
    Private msFile As String
    Private msType As String

    ''' <summary>
    ''' Cache file names look like "&lt;prefix&gt;_&lt;url-encoded path&gt;". Splitting at the first "_"
    ''' only keeps underscores inside the path. For example, "12_Vehicles%5cBayCar%5ca.zip" becomes
    ''' "Vehicles\BayCar\a.zip". Names without "_" throw and are skipped.
    ''' </summary>
    Public Shared Function GetCacheSkins() As ArrayList
        Dim aRetour As New ArrayList
        For Each sFile As String In System.IO.Directory.GetFiles(sRootCache)
            Try
                sFile = Path.GetFileName(sFile).Split("_".ToCharArray, 2)(1)
                aRetour.Add(System.Web.HttpUtility.UrlDecode(sFile))
            Catch ex As Exception

            End Try
        Next
        Return aRetour
    End Function

    Sub New(ByVal sFile As String)
        msFile = sFile
        msType = GetSkinType()
    End Sub

    ''' <summary>
    ''' Patterns are tried in order on the lowercased path and the first match wins, so
    ''' "Vehicles\BayCar\a.zip" gives SKIN_BAY; because every pattern uses backslashes, a path with
    ''' forward slashes gives UNKNOWN.
    ''' </summary>
    Private Function GetSkinType() As String
        If msFile.ToLower Like "*any\advertisement*" Then Return "PANEL_IMG"
        If msFile.ToLower Like "*avatars\*" Then Return "AVATAR"
        If msFile.ToLower Like "*island\signs*" Then Return "SIGN_ISLAND"
        If msFile.ToLower Like "*coast\signs*" Then Return "SIGN_COAST"
        If msFile.ToLower Like "*bay\signs*" Then Return "SIGN_BAY"
        If msFile.ToLower Like "*vehicles\sportcar*" Then Return "SKIN_ISLAND"
        If msFile.ToLower Like "*vehicles\coastcar*" Then Return "SKIN_COAST"
        If msFile.ToLower Like "*vehicles\baycar*" Then Return "SKIN_BAY"
        If msFile.ToLower Like "*island\mod*" Then Return "MOD_ISLAND"
        If msFile.ToLower Like "*coast\mod*" Then Return "MOD_COAST"
        If msFile.ToLower Like "*bay\mod*" Then Return "MOD_BAY"
        Return "UNKNOWN"
    End Function

    Public ReadOnly Property sType() As String
        Get
            Return msType
        End Get
    End Property

    Public ReadOnly Property sFile() As String
        Get
            Return msFile
        End Get
    End Property

    Public Function GetCacheFileName() As String
        Dim sFile As String
        Dim fTime, fTimeRet As Date
        Dim sRet As String = ""
        ' HttpUtility.UrlEncode leaves "!" and "'" as they are, so they are escaped by hand;
        ' "Vehicles\BayCar\a.zip" searches for "*_Vehicles%5cBayCar%5ca.zip".
        Dim sSearch As String = "*_" & HttpUtility.UrlEncode(msFile)
        sSearch = sSearch.Replace("!", "%21")
        sSearch = sSearch.Replace("'", "%27")
        ' Keeps the full path of the match with the latest write time; any match beats the initial
        ' minimum date, and no match returns an empty string.
        For Each sFile In System.IO.Directory.GetFiles(sRootCache, sSearch)
            fTime = File.GetLastWriteTime(sFile)
            If fTime > fTimeRet Then
                fTimeRet = fTime
                sRet = sFile
            End If
        Next
        Return sRet
    End Function

    Public Sub GrabFile()
        'OnCopie
        Dim sCac As String = IO.Path.Combine(clsTMCacheFile.sRootCache, GetCacheFileName())
        Dim sTMS As String = IO.Path.Combine(clsTMCacheFile.sRootSkins, msFile)
        If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(sTMS)) Then
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(sTMS))
        End If
        Try
            ' The overwrite flag is IsGrabbed's result, so an existing target is replaced only
            ' when its marker already exists. Any copy or marker error, including having no cache
            ' match, is ignored.
            System.IO.File.Copy(sCac, sTMS, IsGrabbed)
            Dim oFile As New StreamWriter(sTMS.Replace(System.IO.Path.GetExtension(msFile), ".txt"), False, System.Text.Encoding.ASCII)
            oFile.Write("Grabbed from Cache by CALRERA Pilot")
            oFile.Close()
        Catch ex As Exception
        End Try
    End Sub

    Public Function IsGrabbed()
        Dim sTMS As String = System.IO.Path.Combine(clsTMCacheFile.sRootSkins, msFile)
        Return System.IO.File.Exists(sTMS.Replace(System.IO.Path.GetExtension(msFile), ".txt"))
    End Function

    Public Sub UnGrabFile()
        Dim sTMS As String = System.IO.Path.Combine(clsTMCacheFile.sRootSkins, msFile)
        ' Each delete has its own handler, so a failed marker delete still tries the skin file.
        If Not IsGrabbed() Then Exit Sub
        Try
            System.IO.File.Delete(sTMS.Replace(System.IO.Path.GetExtension(msFile), ".txt"))
        Catch ex As Exception
        End Try
        Try
            System.IO.File.Delete(sTMS)
        Catch ex As Exception
        End Try
    End Sub

End Class
