' Registers the add-in with COM, exposes the host application typed for each Office program, and
' handles the agenda ribbon button. The button reads the appointment in the active Outlook
' inspector and turns it into a .docx path. If that file exists, it opens the file in Word and
' brings Word to the front; otherwise fillTemplate builds the document. startTimer must run before
' endTimer, because both use the shared startTime field.
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Public MINVERSIONFORATTACHMENTWARNING = 15
    Public DEBUG As Boolean = False
    Public firstName As String = ""
    Private ribbongroupview As Byte = 1

    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        ' The container is created on first request and reused after that.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        GetContainer = components

    End Function


    ''' <summary>
    ''' COM registration and unregistration hand the type to Add-in Express.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub AddinRegister(ByVal t As Type)
        ADXRegister(t)
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub AddinUnregister(ByVal t As Type)
        ADXUnregister(t)
    End Sub

    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

    Public Sub New()
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()
    End Sub


    Public Shared ReadOnly Property CurrentInstance() As AddinModule
        Get
            Return CType(ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property


    ''' <summary>
    ''' Each accessor casts the same HostApplication, so only the one matching the running host
    ''' gives a usable object.
    ''' </summary>
    Public ReadOnly Property ExcelApp() As Excel._Application
        Get
            Return CType(Me.HostApplication, Excel._Application)
        End Get
    End Property


    Public ReadOnly Property WordApp() As Word._Application
        Get
            Return CType(Me.HostApplication, Word._Application)
        End Get
    End Property

    Public ReadOnly Property OutlookApp() As Outlook._Application
        Get
            Return CType(Me.HostApplication, Outlook._Application)
        End Get
    End Property

    Public ReadOnly Property PowerPointApp() As PowerPoint._Application
        Get
            Return CType(Me.HostApplication, PowerPoint._Application)
        End Get
    End Property

    Public ReadOnly Property MSProjectApp() As MSProject._MSProject
        Get
            Return CType(Me.HostApplication, MSProject._MSProject)
        End Get
    End Property

#Region "Ribbon Buttons"

    Private Sub AdxRibbonButtonAgenda_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles AdxRibbonButtonAgenda.OnClick

        ' An unlicensed state stops the button before any Outlook or Word object is touched.
        If ThisLicense.isActive = False Then MsgBox("CalmeDor does not appear to be licensed. Please try to register and contact support if you experience problems.") : Exit Sub

        Dim objAppt As Outlook.AppointmentItem = Nothing
        Dim myWordApp As Word.Application = Nothing
        Dim WordDoc As Word.Document = Nothing
        Dim mustSave As Boolean = True
        Dim Selection As Word.Selection
        Dim appWasRunning As Boolean
        Dim mypath As String
        Try

            ' A missing inspector or an item that is not an appointment raises an error here, and
            ' the Catch block shows it.
            objAppt = OutlookApp.ActiveInspector.CurrentItem
            mypath = createFilenameFromAppt(objAppt) & ".docx"
            'special case: if document exists already then opens it 

            If System.IO.File.Exists(mypath) Then
                myWordApp = openWord(appWasRunning)

                ' The file is added to Word's recent files, and Revert is False.
                WordDoc = myWordApp.Documents.Open(mypath, , , True, , , False)

                Try
                    ' Window-title activation may fail, so its error is ignored; setFocusWord
                    ' still maximizes the window.
                    AppActivate(WordDoc.Name & " - Word")
                Catch ex As Exception
                End Try

                setFocusWord(myWordApp, WordDoc, Word.WdWindowState.wdWindowStateMaximize)


            Else
                WordDoc = fillTemplate(myWordApp, WordDoc, objAppt, mustSave, appWasRunning, True)

            End If


        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Release runs even after an error, while some of these variables may still be
            ' Nothing.
            release(WordDoc)
            release(myWordApp)
            release(objAppt)
        End Try

    End Sub


#End Region


    Public Sub startTimer()
        startTime = Now()
    End Sub


    Public Sub endTimer()
        Dim endTime As Date = Now()
        ' DateDiff counts whole seconds, so 10:00:00 to 10:01:05 reports 65.
        MsgBox("Timer: " & DateDiff(DateInterval.Second, startTime, endTime) & " seconds")
    End Sub


End Class
