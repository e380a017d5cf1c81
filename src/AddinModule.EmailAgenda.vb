Option Compare Text

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports OutlookUtils
Imports System.Runtime.InteropServices
Imports CalmeDor.ProjId
Imports OWord = Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Core

Partial Public Class AddinModule
  Inherits AddinExpress.MSO.ADXAddinModule

  ''' <summary>
  ''' Two CR/LF pairs, used both as a blank-line separator in messages and as the placeholder mail
  ''' body that the pasted agenda goes under.
  ''' </summary>
  Public Const tvbcrlf As String = vbCrLf & vbCrLf

#Region "MAIN SendAgenda"

  ''' <summary>
  ''' Puts the appointment's whole body on the clipboard through its Word editor. Returns True even
  ''' when the editor is not Word and nothing is copied, and False on any exception.
  ''' </summary>
  Friend Function copyRTFBody(ByVal objItem  As Outlook.AppointmentItem) As Boolean

    Dim objWord As OWord.Application = Nothing
    Dim objInsp As Outlook.Inspector = Nothing

    Try
      If Not objItem Is Nothing Then

        ' The item is shown first so its inspector has a Word editor to select from.
        objItem.Display()

        objInsp = objItem.GetInspector

        If objInsp.EditorType = Outlook.OlEditorType.olEditorWord Then

          Dim docWord As OWord.Document = objInsp.WordEditor

          objWord = docWord.Application
          If Not objWord Is Nothing Then
            With objWord
              .Selection.WholeStory()
              .Selection.Copy()
              ' Collapses the selection back to the start. The copied text stays on the clipboard
              ' for the later paste.
              .Selection.HomeKey()

            End With
          End If

        End If
      End If

      Return True

    Catch ex As Exception

    Finally
      If Not objWord Is Nothing Then
        objWord.ScreenUpdating = True
      End If
      release(objWord)
      release(objInsp)
    End Try
  End Function

  ''' <summary>
  ''' Returns the Word application behind the mail's inspector, or Nothing for a null item, another
  ''' item class or any failure. The document and inspector are released here, but the returned
  ''' application belongs to the caller.
  ''' </summary>
  Friend Function getWordEditor(ByVal objItem As Outlook.MailItem) As OWord.Application
    ' Get the Word Application object used to edit the item.

    Dim objWord As OWord.Application = Nothing
    Dim docWord As OWord.Document = Nothing
    Dim objInsp As Outlook.Inspector = Nothing

    Try

      If Not objItem Is Nothing Then
        If objItem.Class = Outlook.OlObjectClass.olNamespace Or _
            objItem.Class = Outlook.OlObjectClass.olMail Then

          objInsp = objItem.GetInspector
          docWord = objInsp.WordEditor
          objWord = docWord.Application

        End If
      End If

    Catch ex As Exception
      If Me.DEBUG = True Then
        MsgBox("Get Email Word Object: " & tvbcrlf & ex.ToString())
      End If
    Finally
      If Not objWord Is Nothing Then
        objWord.ScreenUpdating = True
      End If

      release(docWord)
      release(objInsp)

    End Try

    Return objWord
  End Function

  Public Sub addEmailAddresses(ByVal oAppt As Outlook.AppointmentItem, _
                               ByRef oMail As Outlook.MailItem)

    Dim oRecip As Outlook.Recipient = Nothing
    Dim safeAppt As Object = Nothing
    Dim bSafeAppt As Boolean = False

    ' If the wrapper object cannot be created, recipients are copied by display name instead of by
    ' SMTP address.
    Try

      safeAppt = CreateObject("Redemption.SafeAppointmentItem")
      safeAppt.authkey = "YOUR_AUTH_KEY"
      safeAppt.Item = oAppt
      bSafeAppt = True

    Catch e As Exception
      bSafeAppt = False
    End Try

    With oMail

      If bSafeAppt Then
        For Each recip In safeAppt.Recipients
          'build the TO list
          If recip.Type <> Outlook.OlMeetingRecipientType.olResource Then
            oRecip = .Recipients.Add(recip.AddressEntry.smtpaddress)
          End If
        Next
      Else
        For Each recip In oAppt.Recipients
          If recip.Type <> Outlook.OlMeetingRecipientType.olResource Then
            oRecip = .Recipients.Add(recip.Name)
          End If
        Next
      End If

      ' Every recipient on the mail is forced to To and resolved, including any that were already
      ' there.
      For Each oRecip In .Recipients
        oRecip.Type = Outlook.OlMailRecipientType.olTo
        oRecip.Resolve()
      Next

    End With

    release(safeAppt)
    release(oRecip)

  End Sub

  ''' <summary>
  ''' Order matters: the appointment body must be on the clipboard before the mail body is replaced,
  ''' because the paste further down inserts it.
  ''' </summary>
  Public Sub emailAgenda(ByRef oApp As Outlook.Application, _
                              ByRef apptItem As Outlook.AppointmentItem, _
                              ByVal DisplayEmail As Boolean, _
                              ByVal AttachmentPath As String, _
                              ByVal apptStart As String, _
                              Optional ByVal calledFromWord As Boolean = False)

    Dim oMail As Outlook.MailItem = Nothing
    Dim oAttach As Outlook.Attachment = Nothing
    Dim objWord As OWord.Document = Nothing
    Dim objWordApp As OWord.Application = Nothing
    Dim objWordEd As OWord.Application

    Try

      'Print mom pops the Norton up and it screws the body. Workaround... call before body is inserted
      If Not calledFromWord Then ' Do not copy if calledFromWord. Even though option to send may be turned off to not process test and there will be 2 copies of the RTF body. 
        apptItem.Display()
        copyRTFBody(apptItem)
      Else
        apptItem.Display()
      End If

      'Create an email from Outlook 
      oMail = oApp.CreateItem(Outlook.OlItemType.olMailItem)

      With oMail
        addEmailAddresses(apptItem, oMail)

        ' Minutes once the meeting is more than 15 minutes past its start. For a 10:00 start,
        ' 10:16 gives "Meeting Minutes" and 10:15 still gives "Meeting Agenda".
        If Now > DateAdd(DateInterval.Minute, 15, apptItem.Start) Then
          .Subject = "Meeting Minutes: " & apptItem.Subject & _
          " - " & apptStart
        Else
          .Subject = "Meeting Agenda: " & apptItem.Subject & _
          " - " & apptStart
        End If

        If Not calledFromWord Then ' Do not set this body if called from word because when an agenda is created, we set the body of the email to the appointment body which contains code triggers. 
          .Body = "STANDBY, CREATING AGENDA ..."
        End If

        .BodyFormat = Outlook.OlBodyFormat.olFormatHTML

        ' With DisplayEmail False, the mail is saved and sent straight away, with no agenda
        ' attached and nothing pasted into the body.
        If DisplayEmail Then
          .Display()
          If calledFromWord Then
            apptItem.Close(Outlook.OlInspectorClose.olDiscard)
          End If

          'Attach the existing agenda or make a new agenda
          If AttachmentPath = "" Then
            ' Append .docx to the file name
            AttachmentPath = Me.createFilenameFromAppt(apptItem) & ".docx"

            'Determine if such a file exists 
            If File.Exists(AttachmentPath) Then
              ' An existing agenda is opened and saved if writable, then attached from disk below.
              objWord = openWordDoc(apptItem, AttachmentPath)
              Try
                If Not objWord Is Nothing Then
                  If Not objWord.ReadOnly Then
                    objWord.Save()
                  End If
                End If
              Catch ex As Exception

              End Try
            Else
              'make the document
              Dim bShowDoc As Boolean = False
              Dim makeNewApp As Boolean
              objWord = fillTemplate(objWordApp, objWord, apptItem, bShowDoc, makeNewApp, False)

              If Not objWord Is Nothing Then
                ' The name is saved without an extension. The attached path is read back from
                ' FullName so it matches the file Word actually wrote.
                objWord.SaveAs(FileName:=createFilenameFromAppt(apptItem), AddToRecentFiles:=True)

                AttachmentPath = objWord.FullName

                objWord.Close(SaveChanges:=False)
                objWord = Nothing
                ' Filling the pick lists copied one to the clipboard, so the body goes back on it.
                copyRTFBody(apptItem)

                ' Word is quit only when makeNewApp comes back True, so an instance the user
                ' already had open stays running.
                If makeNewApp Then
                  objWordApp.Quit()
                  objWordApp = Nothing
                End If

              End If
            End If
          End If

          ' Pick up the existing file - path passed is full path.
          oAttach = .Attachments.Add(AttachmentPath)

          objWordEd = getWordEditor(oMail)

          .Body = tvbcrlf 'forces the body insert in the first line

          Try

            If Not objWordEd Is Nothing Then
              objWordEd.ScreenUpdating = False

              objWordEd.Selection.HomeKey()
              ' From the top, moving down two lines puts the cursor below the two line breaks
              ' written to the body, so the paste lands there.
              objWordEd.Selection.MoveDown(Count:=2)
              objWordEd.Selection.Paste()

              ' Screen updating is turned back on right after the paste. If the paste throws,
              ' getWordEditor has already restored it earlier.
              objWordEd.ScreenUpdating = True

              objWordEd.Selection.MoveStart()
            End If

          Catch ex As Exception
            If DEBUG Then
              MsgBox(ex.Message)
            End If
          End Try

          'BUG WAS appt.display(false) set the foucs on the inspector?? Used vbcr to mimic 
          'the newwindow param in older versions of outlook
          DirectCast(oMail.GetInspector, Outlook._Inspector).Activate()
          Try
            ' Brings the mail window forward by its title. If no window has this exact title, the
            ' error is ignored.
            AppActivate(oMail.Subject & " - " & "Message (HTML)")
          Catch ex As Exception
            'do nothing
          End Try

        Else

          .Save()
          .Send()

        End If
      End With

    Catch ex As System.Exception
      MsgBox("BAM!!! Error emailAgenda." & vbCrLf & vbCrLf & ex.Message)
    Finally
      release(objWordEd)
      release(objWord)
      release(objWordApp)
      release(oMail)
      release(oAttach)
    End Try
  End Sub

  ''' <summary>
  ''' Uses the same find-or-build agenda logic as emailAgenda, but attaches the file to the
  ''' appointment itself instead of to a new mail.
  ''' </summary>
  Public Sub attachAgendatoAppt(ByRef oApp As Outlook.Application, _
                              ByRef apptItem As Outlook.AppointmentItem, _
                              ByVal DisplayEmail As Boolean, _
                              ByVal AttachmentPath As String, _
                              ByVal apptStart As String, _
                              Optional ByVal calledFromWord As Boolean = False)

    Dim oAttach As Outlook.Attachment = Nothing
    Dim objWord As OWord.Document = Nothing
    Dim objWordApp As OWord.Application = Nothing
    Dim objWordApp2 As OWord.Application = Nothing

    Try

      'Attach the existing agenda or make a new agenda
      If AttachmentPath = "" Then
        ' Append .docx to the file name
        AttachmentPath = Me.createFilenameFromAppt(apptItem) & ".docx"

        'Determine if such a file exists 
        If File.Exists(AttachmentPath) Then
          objWord = openWordDoc(apptItem, AttachmentPath)
          Try
            If Not objWord Is Nothing Then
              If Not objWord.ReadOnly Then
                objWord.Save()
              End If
            End If
          Catch ex As Exception

          End Try
        Else
          'make the document
          Dim bShowDoc As Boolean = False
          Dim makeNewApp As Boolean
          copyRTFBody(apptItem) ' the fill pastes the body from the clipboard
          objWord = fillTemplate(objWordApp, objWord, apptItem, bShowDoc, makeNewApp, False)

          If Not objWord Is Nothing Then
            objWord.SaveAs(FileName:=createFilenameFromAppt(apptItem), AddToRecentFiles:=True)

            AttachmentPath = objWord.FullName

            objWord.Close(SaveChanges:=False)
            objWord = Nothing

            If makeNewApp Then
              objWordApp.Quit()
              objWordApp = Nothing
            End If

          End If
        End If
      End If

      Try
        ' Late-bound so the assignment is attempted on whatever item type apptItem holds at run
        ' time. A failure is ignored.
        CObj(apptItem).bodyformat = Outlook.OlBodyFormat.olFormatHTML
      Catch ex As Exception
        'sight this can fial on keyboard.reply method opens a new mail item with a different inspector and header. it's a mailitem not an appointment item.
      End Try
      
      oAttach = apptItem.Attachments.Add(AttachmentPath)

    Catch ex As System.Exception
      MsgBox(ex.ToString)
    Finally
      release(objWordApp2)
      release(objWord)
      release(objWordApp)
      release(oAttach)
    End Try
  End Sub

#End Region

  Private Sub AdxRibbonButtonWordAbout_OnClick(ByVal sender As System.Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, _
    ByVal pressed As Boolean) _
    Handles AdxRibbonButtonWordAbout.OnClick

    Dim frmAbout As New AboutBox1

    frmAbout.ShowDialog()

  End Sub

  Private Sub AdxRibbonButtonHelp_OnClick(ByVal sender As System.Object, _
    ByVal control As AddinExpress.MSO.IRibbonControl, _
    ByVal pressed As Boolean) _
    Handles AdxRibbonButtonHelp.OnClick
    System.Diagnostics.Process.Start("http://www.agenda-addin.example/#!help/cfvi")
  End Sub

  Private Sub AdxRibbonButtonWordHelp_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonWordHelp.OnClick
    System.Diagnostics.Process.Start("http://www.agenda-addin.example/#!help/cfvi")
  End Sub

  Private Sub AdxRibbonButtonSortByDate_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonSortByDate.OnClick
    sortByDueDateUtil()
    sortByDueDateUtil()
  End Sub

End Class
