' Installs a zip pack by extracting its entries into folders chosen from the pack type, and logs
' each extracted file, one path per line, in an install log. PInstall runs at most one extraction
' loop, because the type tests exclude each other. Each loop builds a target path, drops entries
' that would land outside their base folder (IsInFolder) and copies the rest with PExtract.
' PUninstall deletes the files named in that log, and PRemove deletes only the zip itself.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Web

Public Class clsSimplePack
    Private msInstLog, msZipPack As String
    Private msType As String
    Private moRess As Ressource

    Sub New(ByVal sInstLog As String, ByVal sZipPack As String, ByVal sType As String, ByRef oRess As Ressource)
        msInstLog = sInstLog
        msZipPack = sZipPack
        msType = sType
        moRess = oRess
    End Sub

    Public Sub PInstall()
        Dim oZip As ZipFile
        Dim oWrite As StreamWriter
        Dim sOut As String
        Dim oEntr As ZipEntry
        Dim oStr As Stream
        Dim sBase As String

        oZip = New ZipFile(msZipPack)
        oWrite = New StreamWriter(msInstLog)
        ' The Finally block closes the log and the archive even when an entry fails, so the log
        ' still lists every file written before the error.
        Try

            'Decompacte des maps
            If msType Like "MAP_*" Or msType = "PANEL_VID" Or msType = "PANEL_IMG" Then
                For Each oEntr In oZip
                    ' Only the file name is kept, so entries from any folder of the archive land
                    ' flat in the base folder, and a later entry with the same name overwrites an
                    ' earlier one.
                    sOut = Path.GetFileName(oEntr.Name.Replace("/", "\"))
                    sBase = Ressource.RealPath(goTypes.sOutPath(msType))
                    If moRess IsNot Nothing Then
                        ' The [YYYY-MM] placeholder becomes the resource content date as a
                        ' four-digit year, a dash and a two-digit month; without moRess both
                        ' placeholders stay as they are.
                        sBase = sBase.Replace("[YYYY-MM]", moRess.dtDateXMLContent.ToString("yyyy-MM"))
                        sBase = sBase.Replace("[AUTHOR]", moRess.sAuthor)
                    End If
                    sOut = Path.Combine(sBase, sOut)
                    If Not IsInFolder(sBase, sOut) Then Continue For
                    oStr = oZip.GetInputStream(oEntr)
                    PExtract(oStr, sOut)
                    ' PUninstall later turns each logged line back into a path with
                    ' Ressource.RealPath.
                    oWrite.WriteLine(Ressource.AbstractPath(sOut))
                Next
            End If

            'décompacte des véhicules
            If msType Like "VEH_*" Then
                For Each oEntr In oZip
                    ' Only .zip and .loc entries go flat into the type folder; every other entry
                    ' keeps its archive folders under the LAYER folder.
                    If Path.GetExtension(oEntr.Name.ToLower) = ".zip" Or Path.GetExtension(oEntr.Name.ToLower) = ".loc" Then
                        sOut = Path.GetFileName(oEntr.Name.Replace("/", "\"))
                        sBase = Ressource.RealPath(goTypes.sOutPath(msType))
                        sOut = Path.Combine(sBase, sOut)
                    Else
                        sOut = oEntr.Name.Replace("/", "\")
                        sBase = Ressource.RealPath(goTypes.sOutPath("LAYER"))
                        sOut = Path.Combine(sBase, sOut)
                    End If
                    If Not IsInFolder(sBase, sOut) Then Continue For
                    oStr = oZip.GetInputStream(oEntr)
                    PExtract(oStr, sOut)
                    oWrite.WriteLine(Ressource.AbstractPath(sOut))
                Next
            End If

            'Decompacte des panels signes...
            If msType = "PANEL_SIGN" Or msType = "PANEL_BUILD" Then
                ' Sign and building panels keep their archive folders, all placed under the LAYER
                ' folder.
                For Each oEntr In oZip
                    sOut = oEntr.Name.Replace("/", "\")
                    sBase = Ressource.RealPath(goTypes.sOutPath("LAYER"))
                    sOut = Path.Combine(sBase, sOut)
                    If Not IsInFolder(sBase, sOut) Then Continue For
                    oStr = oZip.GetInputStream(oEntr)
                    PExtract(oStr, sOut)
                    oWrite.WriteLine(Ressource.AbstractPath(sOut))
                Next
            End If
        Finally
            ' Fermer le fichier log
            oWrite.Close()
            oWrite = Nothing
            ' libérer le fichier zip
            oZip.Close()
            oZip = Nothing
        End Try
    End Sub

    Public Sub PRemove()
        ' Supprime le fichier zip qui ne sera plus utile
        Try 'cassant...
            File.Delete(msZipPack)
        Catch ex As Exception
            ' Plüt à Dieu que je puisse m'interesser un minimum à cette erreur,
            ' mais au contraire je prie secrétement pour qu'elle ne se produise jamais...
        End Try
    End Sub

    ''' <summary>
    ''' True only when sPath resolves under sBase, ignoring case. The separator added to the root
    ''' stops "C:\Out2\a" from matching base "C:\Out", and "..\a.dds" combined with "C:\Out"
    ''' resolves to "C:\a.dds", so it is rejected. An empty base means the current directory.
    ''' </summary>
    Private Shared Function IsInFolder(ByVal sBase As String, ByVal sPath As String) As Boolean
        Dim sRoot As String
        If String.IsNullOrEmpty(sBase) Then
            sRoot = Directory.GetCurrentDirectory()
        Else
            sRoot = Path.GetFullPath(sBase)
        End If
        sRoot = sRoot.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return Path.GetFullPath(sPath).StartsWith(sRoot, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Creates the parent folder if needed, then copies the stream into a new or truncated file in
    ''' 2048-byte chunks until Read returns 0; the output file is closed even on error, and the
    ''' input stream is not closed here.
    ''' </summary>
    Private Shared Sub PExtract(ByRef oStream As Stream, ByVal sDest As String)
        If Not Directory.Exists(Path.GetDirectoryName(sDest)) Then
            Directory.CreateDirectory(Path.GetDirectoryName(sDest))
        End If

        Dim iSize As Short
        Dim aiData(2047) As Byte
        Dim oOutStream As FileStream

        oOutStream = File.Create(sDest)
        Try
            Do
                iSize = oStream.Read(aiData, 0, aiData.Length)
                If iSize > 0 Then
                    oOutStream.Write(aiData, 0, iSize)
                End If
            Loop While iSize > 0
        Finally
            oOutStream.Close()
            oOutStream = Nothing
        End Try
    End Sub

    Public Sub PUninstall()
        Dim oRead As StreamReader
        Dim sLine As String
        Dim bFailed As Boolean = False
        oRead = New StreamReader(Path.Combine(goPar.Param("LogPath"), msInstLog))
        ' After the last line, one more pass runs with Nothing. No delete error, including that
        ' pass, stops the rest; a file that is still there afterwards counts as a failure.
        Do
            sLine = oRead.ReadLine
            Try
                ' File.Delete does not throw for a file that is already gone, so only files that
                ' resist deletion count as failures.
                File.Delete(Ressource.RealPath(sLine))
            Catch ex As Exception
                If sLine IsNot Nothing AndAlso File.Exists(Ressource.RealPath(sLine)) Then bFailed = True
            End Try
        Loop Until sLine Is Nothing
        oRead.Close()
        oRead = Nothing
        ' The log is kept, so the pack stays installed and the caller reports the failure.
        If bFailed Then Throw New IOException(msInstLog)

        GC.Collect()
        GC.WaitForPendingFinalizers()

        Try
            ' Reached only when every logged file is gone; an error deleting the log itself is
            ' ignored.
            File.Delete(Path.Combine(goPar.Param("LogPath"), msInstLog))
        Catch ex As Exception
        End Try

    End Sub

End Class
