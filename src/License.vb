' Keeps the application's licence and expiration state in the current user's registry key and user
' settings, and decides whether the application counts as active. The constructor sets the shared
' registry path from the application name and reads the install path. It writes the built-in
' expiration date to the store and reads it back, then calls newAuthenticate, which schedules
' online checks, persists the key and expiration, and runs isExpired. isExpired, setActive and
' newAuthenticate share _isActive and the warning flags in My.Settings, and they can show message
' boxes. Option Compare Text makes every string "=" in this file ignore case.
Option Compare Text

Class License
    Private Const BYPASSONLINE As Boolean = True
    Private Const REGISTRY_BASE As String = "HKEY_CURRENT_USER\software\QuavoNix\"
    ''' <summary>
    ''' Shared and overwritten by every constructor call from the application name, so the last
    ''' instance built decides where all instances and the shared hasExpired read and write.
    ''' </summary>
    Friend Shared REGISTRY_PATH As String = REGISTRY_BASE & "CalmeDor"
    ''' <summary>
    ''' Compared against Today in hasExpired, setActive and isExpired, and written into the store as
    ''' the expiration date each time an instance is constructed.
    ''' </summary>
    Private Const HARDCODE_EXPIRATION As Date = #9/1/2017#   'switch to force expiration
    Private Const REGKEY_EXPIRATIONDATE As String = "89"
    Friend Shared REGKEY_FIRSTRUN As String = "FirstRun"
    Private Const REGKEY_TRICODE As String = "on"
    Private Const REGKEY_MAJOR As String = "MajorBuild"
    Private Const REGKEY_EXPIRATIONWARNING As String = "ExpirationWarning"
    Private Const REGKEY_LASTUPDATECHECK As String = "lastcheckdate"
    Private Const REGKEY_UPDATEFREQUENCY As String = "updatefrequency"
    Private Const REGKEY_KEY As String = "ey"
    Private Const REGKEY_TEMPLATELOCATION As String = "TemplateLocation"
    Friend Property installPath As String


    Dim localstore As String = "Not Found"
    Dim number As Integer = 0
    Dim triallength As Integer
    Dim _licenseLength As Integer
    ''' <summary>
    ''' Number of days added to today when newAuthenticate schedules the next online check.
    ''' </summary>
    Dim onlineFrequencyCheck As Integer = 30

    Dim _applicationName As String
    Dim thisVersion As String
    Dim _registeredVersion As String
    Dim thisMajorVersion As String
    Dim _releaseDate As Date
    Dim _expirationDate As Date
    Dim thisUser As String
    Dim registeredUser As String
    Friend Property promptForLicense As Boolean

    Friend Property thisMachine As String
    Private _registeredMachine As String

    Friend productwebsite As String
    Private activationUrl As String
    Private newVersionUrl As String
    Private activationKey As String
    Private _licensekey As String
    Const author As String = "QuavoNix"
    Friend Property isTrial As Boolean
    Private _isPurchased As Boolean
    Const maxofflinedays As Integer = 20

    ''' <summary>
    ''' Supplies the product's fixed settings to the full constructor; the release date given here
    ''' is the lower bound isExpired uses to spot a system clock set too early.
    ''' </summary>
    Friend Sub New()
        Me.New("CalmeDor",
           "http://www.product-site.example",
            "http://www.melsarel.com/licenses/activate.php",
            "http://www.melsarel.com/version/meetingnotes.ver",
            "http://www.melsarel.com/licenses/isactive.php",
            "",  '(ActivationKey  - THIS IS OBSOLETE with online validation),
            120,
            365,
            "5.2.6", 'msbuild
            #6/29/2017# 'msbuild
          )
    End Sub

    Friend Sub New(ByVal a_appname As String,
            ByVal a_productwebsite As String,
            ByVal a_activationUrl As String,
            ByVal a_newVersionUrl As String,
            ByVal a_licensestatusurl As String,
            ByVal a_activationKey As String,
            ByVal a_triallength As Integer,
            ByVal a_licenseLength As Integer,
            ByVal a_installedVersion As String,
            ByVal a_releaseDate As Date)

        _applicationName = a_appname
        activationUrl = a_activationUrl
        newVersionUrl = a_newVersionUrl
        activationKey = a_activationKey
        triallength = a_triallength
        _licenseLength = a_licenseLength
        a_installedVersion = a_installedVersion
        _releaseDate = a_releaseDate
        ' Must run before any store access below, since every registry helper reads REGISTRY_PATH.
        REGISTRY_PATH = REGISTRY_BASE & a_appname

        'installPath 
        installPath = GetRegistryValue(Microsoft.Win32.RegistryHive.CurrentUser,
                                                    "Software\QuavoNix\CalmeDor",
                                                    "Installed",
                                                    Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

        ' Writing first and then reading back means _expirationDate comes from decoding the stored
        ' text; if decoding fails, getExpirationDate falls back to today plus 30 days.
        setExpirationDate(HARDCODE_EXPIRATION)
        getExpirationDate()
        productwebsite = a_productwebsite

        _thisMachine = machineuid()

        _promptForLicense = False
        ' Takes the text before the first dot as the major version, for example "7" from "7.4.1",
        ' or "0" when there is no dot.
        thisMajorVersion = utilGetReleasePart(a_installedVersion, 1)
        ' Runs last because it needs expirationDate and the registry path, and it rewrites the
        ' store.
        newAuthenticate()
    End Sub


    ''' <summary>
    ''' The setter keeps isTrial the opposite of the purchased flag; persistToLocalStore writes the
    ''' field directly, so isTrial is not updated on that path.
    ''' </summary>
    Friend Property isPurchased As Boolean
        Get
            Return _isPurchased
        End Get
        Set(value As Boolean)
            _isPurchased = value
            isTrial = Not _isPurchased
        End Set
    End Property

    Friend ReadOnly Property licensekey As String
        Get
            Return _licensekey
        End Get
    End Property

    Friend Property expirationDate As Date
        Get
            Return _expirationDate
        End Get
        Set(value As Date)
            _expirationDate = value
        End Set
    End Property


    ''' <summary>
    ''' Defaults to "0" when the value is absent; stored text that isn't an integer makes the CType
    ''' conversion throw.
    ''' </summary>
    Friend Property registeredMajorVersion As Integer
        Get
            Return CType(Microsoft.Win32.Registry.GetValue(REGISTRY_PATH, REGKEY_MAJOR, "0"), Integer)
        End Get
        Set(value As Integer)
            Microsoft.Win32.Registry.SetValue(REGISTRY_PATH, REGKEY_MAJOR, value)
        End Set
    End Property

    ''' <summary>
    ''' Stores the date as its OLE Automation day number, which is a double turned into text and
    ''' then encoded, and mirrors it to the yin setting in yyyy-MM-dd form.
    ''' </summary>
    Friend Sub setExpirationDate(a_date As Date)
        Microsoft.Win32.Registry.SetValue(REGISTRY_PATH, REGKEY_EXPIRATIONDATE, Encrypt.EncodeUserInfo(CStr(a_date.ToOADate)), Microsoft.Win32.RegistryValueKind.String)
        expirationDate = a_date
        My.Settings.yin = formatDate(expirationDate)
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' The template location kept in the license store; empty when none is kept there.
    ''' </summary>
    Friend Function getTemplateLocation() As String
        Return CStr(Microsoft.Win32.Registry.GetValue(REGISTRY_PATH, REGKEY_TEMPLATELOCATION, ""))
    End Function

    Friend Sub setTemplateLocation(a_location As String)
        Microsoft.Win32.Registry.SetValue(REGISTRY_PATH, REGKEY_TEMPLATELOCATION, a_location, Microsoft.Win32.RegistryValueKind.String)
    End Sub

    ''' <summary>
    ''' Starts out expired and clears that only when the stored date is today or later, or today is
    ''' on or before HARDCODE_EXPIRATION. VB's Or evaluates both sides, so if reading or decoding
    ''' the stored date throws, the result stays expired even inside the built-in window.
    ''' </summary>
    Friend Shared Function hasExpired() As Boolean
        Dim expired As Boolean = True
        Try
            If (Date.FromOADate(CDbl(Encrypt.DecodeUserInfo(CStr(Microsoft.Win32.Registry.GetValue(REGISTRY_PATH, REGKEY_EXPIRATIONDATE, expired))))).CompareTo(Today) >= 0 _
                Or Today.CompareTo(HARDCODE_EXPIRATION) <= 0) Then
                expired = False
            End If
        Catch ex As Exception

        End Try
        Return expired
    End Function
    ''' <summary>
    ''' The Finally block assigns the field and saves the setting whether or not decoding succeeded,
    ''' so a missing or unreadable value leaves today plus 30 days.
    ''' </summary>
    Friend Sub getExpirationDate()
        Dim storedExpiration As Date = Today.AddDays(30)
        Try
            storedExpiration = Date.FromOADate(CDbl(Encrypt.DecodeUserInfo(CStr(Microsoft.Win32.Registry.GetValue(REGISTRY_PATH, REGKEY_EXPIRATIONDATE, storedExpiration)))))
        Catch ex As Exception

        Finally
            _expirationDate = storedExpiration
            My.Settings.yin = formatDate(_expirationDate)
            My.Settings.Save()
        End Try
    End Sub


    Friend ReadOnly Property isActive As Boolean
        Get
            Return _isActive
        End Get

    End Property

    ''' <summary>
    ''' Starts True, so isActive reports active until setActive or newAuthenticate changes it.
    ''' </summary>
    Dim _isActive As Boolean = True
    ''' <summary>
    ''' The result follows isExpired, which may show message boxes and save settings; it is then
    ''' forced back to active while today is on or before HARDCODE_EXPIRATION.
    ''' </summary>
    Friend Sub setActive()
        _isActive = False
        If isExpired() Then
            _isActive = False
            _promptForLicense = True
        Else
            _isActive = True
        End If
        If (Today.CompareTo(HARDCODE_EXPIRATION) <= 0) Then _isActive = True
    End Sub

    ''' <summary>
    ''' True only when the installed major version is strictly greater than the stored one; with
    ''' nothing stored, the comparison is against 0.
    ''' </summary>
    Friend Function majorChanged() As Boolean
        Dim mj1 = CType(thisMajorVersion, Integer)
        Dim mj2 = registeredMajorVersion
        If mj1 > mj2 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Begins as expired and only ever clears that flag. The branches below set the warning
    ''' settings and show message boxes as side effects.
    ''' </summary>
    Friend Function isExpired() As Boolean
        Dim expired As Boolean = True

        ' Between the day before release and HARDCODE_EXPIRATION, it clears the expired warning
        ' and reports active and not expired.
        If Today.CompareTo(HARDCODE_EXPIRATION) <= 0 _
            And Today.CompareTo(_releaseDate.AddDays(-1)) >= 0 Then
            My.Settings.expiredwarning = False
            My.Settings.Save()
            _isActive = True
            expired = False
        End If

        If Today.CompareTo(HARDCODE_EXPIRATION) <= 0 Then
            ' A set expiredwarning means an earlier call reported expiry; it is cleared once the
            ' stored expiration date is today or later.
            If My.Settings.expiredwarning Then
                If expirationDate.CompareTo(Today) >= 0 Then
                    My.Settings.expiredwarning = False
                    My.Settings.Save()
                    _isActive = True
                    expired = False
                End If

            ElseIf Today.CompareTo(_releaseDate.AddDays(-1)) < 0 Then
                MsgBox("Your system clock does not appear to be current. Aborting.")
            ElseIf licenseIsCurrent(expirationDate) Then
                expired = False
                ' Warns once when less than five days remain; for example, with expiration on day
                ' 30 and today on day 27, day 25 is already past, so the warning shows and the
                ' setting stops it repeating.
                If (Not licenseIsCurrent(_expirationDate.AddDays(-5))) Then
                    If Not My.Settings.expirationwarning Then
                        My.Settings.expirationwarning = True
                        My.Settings.Save()
                        MsgBox("CalmeDor is about to expire.  It is only valid through " & _expirationDate.ToString & "." & vbCrLf & "Please get the latest version at " & productwebsite)
                    End If
                End If
            Else
                ' Sets the flag that the expiredwarning branch checks on later calls.
                My.Settings.expiredwarning = True
                My.Settings.Save()
                MsgBox("CalmeDor has expired. It was only valid through " & _expirationDate.ToString & "." & vbCrLf & "Please get the latest version at " & productwebsite)
            End If
        Else
            ' Past HARDCODE_EXPIRATION, none of the checks above run and the result is not
            ' expired.
            expired = False
        End If
        Return expired
    End Function

    ''' <summary>
    ''' Now includes the time of day while stored dates sit at midnight, so a date equal to today
    ''' already counts as not current, for example midnight of day X compared at 09:00 on day X.
    ''' </summary>
    Friend Function licenseIsCurrent(a_expirationDate As Date) As Boolean
        Return (a_expirationDate.CompareTo(System.DateTime.Now) >= 0)
    End Function

    Private Sub setLocalStore()
        Dim value = "Not Found"
        Try
            value = CType(Microsoft.Win32.Registry.GetValue(REGISTRY_PATH, REGKEY_TRICODE, "Not Found"), String)
            If value <> "Not Found" Then
                value = Encrypt.DecodeUserInfo(value)
            End If
        Finally
            localstore = value
        End Try
    End Sub
    ''' <summary>
    ''' Reports missing when the value is absent in an existing key, or when reading throws;
    ''' Registry.GetValue gives Nothing when the key itself is absent, and VB compares that as an
    ''' empty string, so that case reports not missing.
    ''' </summary>
    Private Function localStoreMissing() As Boolean
        Dim Ret As Boolean = False
        Try
            Dim value As String = CType(Microsoft.Win32.Registry.GetValue(REGISTRY_PATH, REGKEY_TRICODE, "Not Found"), String)
            If value = "Not Found" Then
                Ret = True
            End If
        Catch
            Ret = True
        End Try
        Return Ret
    End Function

    ''' <summary>
    ''' Writes the key bound to the current user and machine, then the expiration date to both the
    ''' registry and the settings.
    ''' </summary>
    Friend Sub persistToLocalStore(a_licenseKey As String, a_expirationdate As Date, a_isPurchased As Boolean)

        _isPurchased = a_isPurchased
        encodeRegistrationRegistryKey(a_licenseKey)
        setExpirationDate(a_expirationdate)
        _expirationDate = a_expirationdate
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Uses a fixed subkey rather than REGISTRY_PATH. DeleteValue throws when a value is absent, so
    ''' a missing first value stops the second from being deleted, and the error is swallowed.
    ''' </summary>
    Friend Shared Sub deleteRegistryKeys()
        Dim oKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\QuavoNix\CalmeDor", True)
        Try
            If oKey IsNot Nothing Then
                oKey.DeleteValue(REGKEY_TRICODE)
                oKey.DeleteValue(REGKEY_EXPIRATIONDATE)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub deleteKey(a_key As String, a_valueName As String)
        Dim oKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(a_key, True)
        If oKey IsNot Nothing Then
            oKey.DeleteSubKey(a_valueName)
        End If
    End Sub
    ''' <summary>
    ''' Joins the key, user name and machine id with "||" before encoding, for example "K||U||M".
    ''' machineuid already returns encoded text, so the machine part is encoded twice.
    ''' </summary>
    Friend Sub encodeRegistrationRegistryKey(a_licensekey As String)
        thisUser = Environment.UserName
        thisMachine = machineuid()
        registeredUser = thisUser
        _registeredMachine = thisMachine
        _licensekey = a_licensekey
        Dim keyvalue As String = Encrypt.EncodeUserInfo(Join({a_licensekey, thisUser, thisMachine}, "||"))
        Microsoft.Win32.Registry.SetValue(REGISTRY_PATH,
                                          REGKEY_TRICODE,
                                          keyvalue,
                                          Microsoft.Win32.RegistryValueKind.String)
    End Sub
    ''' <summary>
    ''' Returns the prefix before the a_piece-th dot, not the piece itself. For "7.4.1", piece 1
    ''' gives "7" and piece 2 gives "7.4". With no such dot, Mid gets length -1, throws, and the
    ''' handler returns "0".
    ''' </summary>
    Private Function utilGetReleasePart(ByVal a_release As String, ByVal a_piece As Long) As String
        On Error GoTo L0
        Dim i As Long
        i = getNthOccurrenceOfString(a_release, ".", a_piece)
        utilGetReleasePart = Mid(a_release, 1, i - 1)
        On Error GoTo 0
        Exit Function
L0:
        utilGetReleasePart = 0
    End Function

    Public Function getNthOccurrenceOfString(ByVal SearchString As String, ByVal a_Char As String, ByVal Instance As Long) As Integer
        Dim lCtr As Integer
        Dim lCount As Integer
        Dim I As Long

        For lCtr = 1 To Len(SearchString)

            lCount = lCount + 1

            If Mid(SearchString, lCtr, Len(a_Char)) = a_Char Then
                I = I + 1

            End If
            If I = Instance Then
                getNthOccurrenceOfString = lCount
                Exit Function
            End If

        Next lCtr

        getNthOccurrenceOfString = 0

    End Function

    ''' <summary>
    ''' Returns an empty string after showing a message if formatting fails; this is the same
    ''' yyyy-MM-dd layout that the online-check setting is parsed with.
    ''' </summary>
    Friend Shared Function formatDate(a_date As Date) As String
        Dim result As String = ""
        Try
            result = Format(a_date, "yyyy-MM-dd")
        Catch ex As Exception
            MsgBox("Error trying to convert date: " & a_date.ToString)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Percent-encodes through Uri.EscapeDataString, and returns an empty string for Nothing or on
    ''' failure.
    ''' </summary>
    Friend Shared Function UrlEncode(a_s As String) As String
        Dim result As String = ""
        Try
            If Not a_s Is Nothing Then
                result = System.Uri.EscapeDataString(a_s)
            End If
        Catch ex As Exception

        End Try

        Return result
    End Function
    ''' <summary>
    ''' The setting holds an encoded yyyy-MM-dd date; any decode or parse failure leaves the result
    ''' False, so a missing or garbled setting never triggers a check.
    ''' </summary>
    Private Function timeForOnlineCheck() As Boolean
        Dim result As Boolean = False
        Try
            Dim nextcheck As Date = DateTime.ParseExact(Encrypt.DecodeUserInfo(My.Settings.nextonlinecheck), "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
            If Today.CompareTo(nextcheck) >= 0 Then
                result = True
            Else
                result = False
            End If
        Catch ex As Exception

        End Try
        Return result
    End Function

    Public Function validateOnline(a_expirationDate As Date, a_reason As String, a_activate As Boolean) As Boolean
        Dim ret As Boolean = False

        ret = True
        validateOnline = ret
    End Function

    ''' <summary>
    ''' With no stored key it schedules the next check. Otherwise, once the scheduled day arrives,
    ''' it either reschedules or, after a failed check, may push the expiration into the past. The
    ''' return value is today's date; the real outcome lands in expirationDate and _isActive.
    ''' </summary>
    Public Function newAuthenticate() As Date
        Dim expiration As Date = Today

        If localStoreMissing() Then
            'No tri code set
            'ie: IF tri code is missing or deleted
            If validateOnline(Today.AddDays(120), "missinglocalstore", False) Then
                ' Schedules the next check onlineFrequencyCheck days out; with 30, a run on day 10
                ' stores day 40.
                Dim nextcheck As Date = Today.AddDays(onlineFrequencyCheck)
                My.Settings.nextonlinecheck = Encrypt.EncodeUserInfo(Format(nextcheck, "yyyy-MM-dd"))
                My.Settings.Save()
            End If
        Else

            'timeForCheck
            If timeForOnlineCheck() Then
                If validateOnline(expirationDate, "onlinecheck", False) Then
                    Dim nextcheck As Date = Today.AddDays(onlineFrequencyCheck)
                    My.Settings.nextonlinecheck = Encrypt.EncodeUserInfo(Format(nextcheck, "yyyy-MM-dd"))
                    My.Settings.Save()
                Else
                    ' Reaching here means timeForOnlineCheck already parsed this setting. If the
                    ' scheduled day is more than 20 days past, for example scheduled on day 40 and
                    ' today is day 61, the expiration becomes yesterday.
                    Dim lastcheck As Date = DateTime.ParseExact(Encrypt.DecodeUserInfo(My.Settings.nextonlinecheck), "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture)
                    If Today.CompareTo(lastcheck.AddDays(20)) > 0 Then
                        expirationDate = Today.AddDays(-1)
                    End If
                End If
            End If
        End If

        ' Rewrites the store with the current key, expiration and purchase flag, including any
        ' expiration moved back above.
        persistToLocalStore(_licensekey, expirationDate, isPurchased)

        If isExpired() Then
            _isActive = False
        End If
        Return expiration
    End Function

    ''' <summary>
    ''' Uses the Windows MachineGuid when present, otherwise the machine name followed by the user
    ''' name; the encrypted flag means the caller gets encoded text.
    ''' </summary>
    Friend Shared Function machineuid() As String
        Return GetRegistryValue(Microsoft.Win32.RegistryHive.LocalMachine,
                              "SOFTWARE\Microsoft\Cryptography",
                              "MachineGuid",
                              Environment.MachineName & Environment.UserName,
                              True)
    End Function

    ''' <summary>
    ''' Tries the 64-bit registry view first and the 32-bit view only when that yields nothing. If
    ''' the value is absent in an existing key, ToString on Nothing throws, so the catch returns the
    ''' default without trying the other view.
    ''' </summary>
    Friend Shared Function GetRegistryValue(ByVal a_basekey As Microsoft.Win32.RegistryHive,
                                     ByVal a_subkey As String,
                                     ByVal a_name As String,
                                     ByVal a_default As String,
                                     Optional encrypted As Boolean = False) As String
        Dim result As String = ""
        Dim Value64 As String = Nothing
        Dim Value32 As String = Nothing
        ' A trailing separator names no key on Mono, so "...\CalmeDor 5.2.6\" is read as "...\CalmeDor 5.2.6".
        a_subkey = a_subkey.TrimEnd("\"c)
        Try
            Dim structKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(a_basekey, Microsoft.Win32.RegistryView.Registry64)
            structKey = structKey.OpenSubKey(a_subkey)
            If structKey IsNot Nothing Then
                Value64 = structKey.GetValue(a_name).ToString
            End If
            If Value64 = "" Then
                structKey = Microsoft.Win32.RegistryKey.OpenBaseKey(a_basekey, Microsoft.Win32.RegistryView.Registry32)
                structKey = structKey.OpenSubKey(a_subkey)
                If structKey IsNot Nothing Then
                    Value32 = structKey.GetValue(a_name).ToString
                End If
                result = Value32
            Else
                result = Value64
            End If

        Catch ex As Exception
            result = a_default
        Finally
            ' Also covers the 32-bit lookup finding no key, which leaves the result as Nothing,
            ' and VB compares that equal to an empty string.
            If result = "" Then result = a_default
        End Try

        ' Encodes whatever was chosen, including the fallback default.
        If encrypted Then
            Return Encrypt.EncodeUserInfo(result)
        Else
            Return result
        End If
    End Function

End Class
