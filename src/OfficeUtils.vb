' Helpers for Office COM interop, plus clipboard, timer and short-date helpers. The property
' setters act on Word's active document and replace a custom property in three steps:
' ReadDocumentProperty tests whether it exists, any existing entry is deleted, and a new typed one
' is added. ReadDocumentProperty works as both reader and existence test, because it returns
' Nothing when the lookup throws. COM references taken in these routines are handed to release
' when the work is done.
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Microsoft
Imports Microsoft.Office
Imports Microsoft.Office.Core
Imports System.Threading
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Word = Microsoft.Office.Interop.Word
Module OfficeUtils
    Friend Function shortdate(ByVal d As Date) As String
        Return FormatDateTime(d, DateFormat.ShortDate)
    End Function
    ''' <summary>
    ''' Release failures are shown in a message box and not rethrown, so calls from Finally blocks
    ''' do not raise a new exception.
    ''' </summary>
    Friend Sub release(ByVal o As Object)
        Try
            If Not o Is Nothing Then
                Marshal.ReleaseComObject(o)
            End If
        Catch ex As Exception
            MsgBox("Release error: " & ex.Message)
        End Try
    End Sub
    Friend Sub copyToClipboard(ByVal text As String)
        System.Windows.Forms.Clipboard.SetText(text)
    End Sub
    ''' <summary>
    ''' Timer counts seconds since midnight, so a difference taken across midnight comes out
    ''' negative.
    ''' </summary>
    Friend Function mytime() As Double
        Return Microsoft.VisualBasic.DateAndTime.Timer
    End Function
    Friend Sub SetDocumentProperty(ByVal oWordApp As Word.Application, ByVal projectproperty As String, ByVal value As Boolean)
        Dim oWDoc As Word.Document = Nothing
        Dim properties As Object = Nothing
        Try
            oWDoc = oWordApp.ActiveDocument
            properties = oWDoc.CustomDocumentProperties
            ' An existing property is deleted first so that Add creates it fresh with the Boolean
            ' type and the new value.
            If ReadDocumentProperty(oWDoc, projectproperty) IsNot Nothing Then
                properties(projectproperty).Delete()
            End If
            ' LinkToContent is False, so the value is stored in the property itself.
            properties.Add(projectproperty, False, MsoDocProperties.msoPropertyTypeBoolean, value)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Both releases sit in Finally so the references are dropped even when lookup, Delete
            ' or Add fails.
            release(properties)
            release(oWDoc)
        End Try
    End Sub
    Friend Sub SetDocumentProperty(ByVal oWordApp As Word.Application, ByVal projectproperty As String, ByVal value As String)

        'using Params type Documentproperties (Which is the same as CustomDocumentProperties)
        Dim oWDoc As Word.Document = oWordApp.ActiveDocument
        Dim properties As Core.DocumentProperties = Nothing
        properties = oWDoc.CustomDocumentProperties
        If ReadDocumentProperty(oWDoc, projectproperty) IsNot Nothing Then
            properties(projectproperty).Delete()
        End If
        properties.Add(projectproperty, False, MsoDocProperties.msoPropertyTypeString, value, Reflection.Missing.Value)
        release(properties)
        release(oWDoc)

    End Sub

    ''' <summary>
    ''' This returns Nothing when the property is missing or unreadable. A missing one is the
    ''' normal case of the existence checks above, so nothing is shown.
    ''' </summary>
    Friend Function ReadDocumentProperty(ByVal wDoc As Word.Document, ByVal propertyName As String, Optional ByVal DeleteIfFound As Boolean = False) As String
        'properties can be found at ThisDocument.CustomDocumentProperties
        Dim cdp As Object = Nothing
        Dim result As String = Nothing
        Try
            cdp = wDoc.CustomDocumentProperties
            ' When the name is missing, Item throws and the empty Catch leaves result as Nothing.
            ' A found value is converted to String, so a Boolean True reads back as "True".
            result = cdp.Item(propertyName).Value
        Catch ex As Exception
        Finally
            release(cdp)
        End Try
        Return result
    End Function

    Public Sub unusedcode()

    End Sub

End Module
