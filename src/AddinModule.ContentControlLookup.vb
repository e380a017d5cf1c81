Option Compare Text

Imports Word = Microsoft.Office.Interop.Word

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Content control lookup"
    ''' <summary>
    ''' The first content control, in document order, whose tag (as the template gives it) or title
    ''' (as insertDropDownList gives it) is a_name. Nothing when there is none.
    ''' </summary>
    Friend Function getControl(ByVal a_wDoc As Word.Document, ByVal a_name As String) As Word.ContentControl
        For Each cc As Word.ContentControl In a_wDoc.ContentControls
            If cc.Tag = a_name OrElse cc.Title = a_name Then Return cc
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Selects the text of the control named a_name; with a_collapse the selection becomes an
    ''' insertion point at the start of that text. Nothing, and no change, when there is none.
    ''' </summary>
    Friend Function findContentControl(ByVal a_wDoc As Word.Document, ByVal a_name As String, ByVal a_collapse As Boolean) As Word.ContentControl
        Dim cc As Word.ContentControl = getControl(a_wDoc, a_name)
        If cc IsNot Nothing Then
            Dim r As Word.Range = cc.Range
            If a_collapse Then r = a_wDoc.Range(r.Start, r.Start)
            r.Select()
        End If
        Return cc
    End Function

    ''' <summary>
    ''' The action table (ID MF_RAID) of the active document, found through recurseTable over its
    ''' tables. Nothing when there is none.
    ''' </summary>
    Private Function getRAIDTable() As Word.Table
        For Each t As Word.Table In WordApp.ActiveDocument.Tables
            Dim found As Word.Table = recurseTable(t)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function
#End Region

End Class
