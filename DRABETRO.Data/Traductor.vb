' Loads a lookup of texts from a lang file of text records, each keyed by its first attribute. It
' then formats messages from that lookup and sets control captions. TradForm walks a control tree
' recursively, replacing the Text of each control whose Tag holds a code.
Option Strict Off
Option Explicit On
Imports System.Xml

Public Class Traductor

    Private moTrad As Hashtable

    Public Sub New(ByVal sFile As String)
        MyBase.New()

        Dim oDb As New XmlDb("lang", "text")
        Dim oNode As XmlNode

        If moTrad Is Nothing = False Then
            moTrad.Clear()
            moTrad = Nothing
        End If

        moTrad = New Hashtable

        For Each oNode In oDb.ReadAll(sFile)
            ' A duplicate key makes Hashtable.Add throw, and the constructor fails.
            moTrad.Add(oNode.Attributes(0).InnerText, oNode.InnerText)
        Next
        oDb.CloseWrite()
        oDb = Nothing

    End Sub

    Public Function Trad(ByVal sCode As String, ByVal ParamArray tsPars() As String) As String
        Try
            Return String.Format(moTrad(sCode), tsPars)
        Catch ex As Exception
            ' An unknown code or a format string that does not fit tsPars gives the marked code,
            ' e.g. "?? title".
            Return "?? " & sCode
        End Try
    End Function

    Public Sub TradCtrl(ByRef oControl As Windows.Forms.Control)
        If oControl.Tag <> "" Then
            oControl.Text = Trad(oControl.Tag)
        End If
    End Sub

    Public Sub TradForm(ByRef oControl As Windows.Forms.Control)
        Dim oCtrl As Windows.Forms.Control
        TradCtrl(oControl)
        For Each oCtrl In oControl.Controls
            TradForm(oCtrl)
        Next
    End Sub

End Class
