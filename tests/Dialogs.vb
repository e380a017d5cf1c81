Imports System.Reflection

''' <summary>
''' Answers the modal dialogs a test goes through, in order, from a timer on the test's thread:
''' a DialogResult answers a message box, a String an input box, an Action(Of Form) any other
''' window. A dialog with no answer left is cancelled. Seen holds each dialog's text.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Private ReadOnly _timer As New Timer With {.Interval = 40}
    Private ReadOnly _answers As Queue(Of Object)
    Private ReadOnly _handled As New HashSet(Of Form)
    Public ReadOnly Seen As New List(Of String)

    Public Sub New(ParamArray answers As Object())
        _answers = New Queue(Of Object)(answers)
        AddHandler _timer.Tick, AddressOf Answer
        _timer.Start()
    End Sub

    ''' <summary>The text of a message box, the prompt of an input box, else the window's title.</summary>
    Public Shared Function TextOf(ByVal f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If field IsNot Nothing Then Return CStr(field.GetValue(f))
        If IsInputBox(f) Then Return f.Controls.OfType(Of Label)().First().Text
        Return f.Text
    End Function

    Private Shared Function IsInputBox(ByVal f As Form) As Boolean
        Return f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox)().Any()
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse _handled.Contains(f) Then Continue For
            _handled.Add(f)
            Seen.Add(TextOf(f))
            Dim a = If(_answers.Count > 0, _answers.Dequeue(), Nothing)
            If TypeOf a Is DialogResult Then
                f.DialogResult = CType(a, DialogResult)
            ElseIf TypeOf a Is String AndAlso IsInputBox(f) Then
                f.Controls.OfType(Of TextBox)().First().Text = CStr(a)
                f.DialogResult = DialogResult.OK
            ElseIf TypeOf a Is Action(Of Form) Then
                ' Run after this tick, so the dialogs the action opens get answered too.
                Dim act = CType(a, Action(Of Form))
                f.BeginInvoke(Sub() act(f))
            Else
                Seen(Seen.Count - 1) = "UNEXPECTED: " & Seen.Last()
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>Types into the file name box of a file dialog and opens the file.</summary>
    Public Shared Sub PickFile(ByVal f As Form, ByVal file As String)
        f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
        Press(f, "Open")
    End Sub

    ''' <summary>Clicks the button of a window with this text, as the mouse does; a window whose
    ''' button can't take the click is aborted, so the test goes on.</summary>
    Public Shared Sub Press(ByVal f As Form, ByVal buttonText As String)
        Dim b = All(f).OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = buttonText AndAlso x.Visible)
        If b.CanSelect Then b.PerformClick() Else f.DialogResult = DialogResult.Abort
    End Sub

    ''' <summary>Every control of a window, nested ones too.</summary>
    Public Shared Function All(ByVal c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each child As Control In c.Controls
            l.Add(child)
            l.AddRange(All(child))
        Next
        Return l
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        _timer.Dispose()
    End Sub
End Class
