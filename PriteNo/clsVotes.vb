''' <summary>
''' Loads vote figures per resource from a local XML file into a Hashtable of clsVote records and
''' opens a voting page for a given id. The constructor takes the download source and the local path
''' from goPar. PDLVotes fetches the file through frmDownload, and PLoadVotes must run afterwards
''' before PGetVoteInfo can find anything.
''' </summary>
Public Class clsVote
    Public iRess As Integer
    Public sID As String
    Public sNote As String
    Public sVotes As String
End Class

Public Class clsVotes
    Private Const csVoteURL As String = "http://www.votes.example/?page=download&action=add_c&id={0}"

    Private moVotes As New Hashtable
    Private msURLFile As String
    Private msVotesFile As String

    Public Sub New()
        msURLFile = goPar.Param("VoteFile")
        msVotesFile = System.IO.Path.Combine(goPar.Param("AppPath"), "Data\LocalDB\Votes.xml")
    End Sub

    Public Sub PDLVotes()
        PDLVotes(msURLFile, msVotesFile)
    End Sub

    Public Sub PLoadVotes()
        PLoadVotes(msVotesFile)
    End Sub

    Private Sub PDLVotes(ByVal sURL As String, ByVal sFile As String)
        Dim ofrmDL As New frmDownload
        ofrmDL.PDownload(sURL, sFile, DLType.File)
    End Sub

    Private Sub PLoadVotes(ByVal sFile As String)
        Dim oDoc As New Xml.XmlDocument
        Dim oVote As Xml.XmlNode
        moVotes.Clear()
        ' Leaves external resources referenced by the file unresolved.
        oDoc.XmlResolver = Nothing
        Try
            oDoc.Load(sFile)

            For Each oVote In oDoc.DocumentElement.ChildNodes
                ' 						<V i="50541" n="2 / 5" v="2" />
                Dim oTmpV As New clsVote
                oTmpV.iRess = CInt(oVote.Attributes("i").InnerText)
                oTmpV.sNote = oVote.Attributes("n").InnerText
                oTmpV.sVotes = oVote.Attributes("v").InnerText
                ' The key is "A" followed by the number padded to six digits, so i="50541" is
                ' stored as "A050541". A missing attribute or a duplicate number throws and ends
                ' the loop, but the entries added before it stay.
                moVotes.Add("A" & oTmpV.iRess.ToString("000000"), oTmpV)
            Next
        Catch ex As Exception
            ' Rien on laisse le fichier vide
        End Try
        oDoc = Nothing
    End Sub

    Public Sub PGoVote(ByVal sId As String)
        Dim sLink As String
        Try
            ' An id that was not loaded gives Nothing, and reading iRess then throws.
            sLink = String.Format(csVoteURL, PGetVoteInfo(sID:=sId).iRess)
        Catch ex As Exception
            ' Falls back to the digits after the first character, so "A050541" becomes 50541.
            sLink = String.Format(csVoteURL, CLng(sId.Substring(1)))
        End Try

        Try
            Process.Start(sLink)
        Catch ex As Exception
            MsgBox(goTrad.Trad("MSG_LINK"), MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Function PGetVoteInfo(ByVal sID As String) As clsVote
        Try
            ' A missing key yields Nothing from the Hashtable, and a Nothing sID throws, which is
            ' caught and also gives Nothing.
            Return CType(moVotes.Item(sID), clsVote)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
