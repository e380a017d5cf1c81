' Stand-in for the Word interop assembly (Microsoft.Office.Interop.Word) and the Office core types
' (Microsoft.Office.Core): the interfaces and enums the add-in names, as the interop assemblies
' declare them. Word itself can't be had here; the classes behind these interfaces are in
' Word.StandIn.vb. The Excel, PowerPoint and Project application types are named only.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Word

    Public Enum WdAlertLevel
        wdAlertsNone = 0
        wdAlertsMessageBox = -2
        wdAlertsAll = -1
    End Enum

    Public Enum WdContentControlType
        wdContentControlRichText = 0
        wdContentControlText = 1
        wdContentControlComboBox = 3
        wdContentControlDropdownList = 4
        wdContentControlDate = 6
        wdContentControlCheckBox = 8
    End Enum

    ''' <summary>
    ''' Only four of Word's WdInformation members are declared here; others, such as
    ''' wdStartOfRangeRowNumber, do not exist in this stub.
    ''' </summary>
    Public Enum WdInformation
        wdStartOfRangeColumnNumber = 16
        wdEndOfRangeRowNumber = 14
        wdWithInTable = 12
        wdFirstCharacterLineNumber = 10
    End Enum

    Public Enum WdMovementType
        wdMove = 0
        wdExtend = 1
    End Enum

    Public Enum WdRecoveryType
        wdTableInsertAsRows = 11
    End Enum

    Public Enum WdReplace
        wdReplaceNone = 0
        wdReplaceOne = 1
        wdReplaceAll = 2
    End Enum

    ''' <summary>
    ''' These numbers differ from Word's, where wdSortFieldNumeric is 0, wdSortFieldDate 1 and
    ''' wdSortFieldAlphanumeric 2. A sort field type passed as a raw number therefore picks a
    ''' different kind of sort here than in Word.
    ''' </summary>
    Public Enum WdSortFieldType
        wdSortFieldAlphanumeric = 0
        wdSortFieldNumeric = 1
        wdSortFieldDate = 2
    End Enum

    Public Enum WdSortOrder
        wdSortOrderAscending = 0
        wdSortOrderDescending = 1
    End Enum

    Public Enum WdUnits
        wdCharacter = 1
        wdWord = 2
        wdSentence = 3
        wdParagraph = 4
        wdLine = 5
        wdStory = 6
        wdColumn = 9
        wdRow = 10
    End Enum

    Public Enum WdWindowState
        wdWindowStateNormal = 0
        wdWindowStateMaximize = 1
        wdWindowStateMinimize = 2
    End Enum

    Public Interface _Application
        ReadOnly Property Application As Application
        ReadOnly Property Documents As Documents
        ReadOnly Property ActiveDocument As Document
        ReadOnly Property Selection As Selection
        ReadOnly Property RecentFiles As RecentFiles
        Property Visible As Boolean
        Property ScreenUpdating As Boolean
        Property DisplayAlerts As WdAlertLevel
        Property WindowState As WdWindowState
        Property StatusBar As String
        Sub Activate()
        Sub Quit(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing, Optional ByVal RouteDocument As Object = Nothing)
    End Interface

    <ComImport, Guid("00020970-0000-0000-C000-000000000046"), CoClass(GetType(WordStandIn.Application))>
    Public Interface Application
        Inherits _Application
    End Interface

    Public Interface Documents
        Inherits IEnumerable
        Function Add(Optional ByVal Template As Object = Nothing, Optional ByVal NewTemplate As Object = Nothing, Optional ByVal DocumentType As Object = Nothing, Optional ByVal Visible As Object = Nothing) As Document
        ''' <summary>
        ''' Word's Open takes further optional arguments, such as Format, Encoding and Visible, and
        ''' the interop assembly declares its arguments ByRef. Here there are seven, all passed by
        ''' value.
        ''' </summary>
        Function Open(ByVal FileName As Object, Optional ByVal ConfirmConversions As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal AddToRecentFiles As Object = Nothing, Optional ByVal PasswordDocument As Object = Nothing, Optional ByVal PasswordTemplate As Object = Nothing, Optional ByVal Revert As Object = Nothing) As Document
        Function CanCheckOut(ByVal FileName As String) As Boolean
        Sub CheckOut(ByVal FileName As String)
        ReadOnly Property Count As Integer
    End Interface

    Public Interface _Document
        ReadOnly Property Name As String
        ReadOnly Property FullName As String
        ReadOnly Property Path As String
        ReadOnly Property [ReadOnly] As Boolean
        ReadOnly Property Parent As Object
        ReadOnly Property Application As Application
        ReadOnly Property ContentControls As ContentControls
        ReadOnly Property Tables As Tables
        ReadOnly Property Bookmarks As Bookmarks
        ReadOnly Property Hyperlinks As Hyperlinks
        ReadOnly Property CustomDocumentProperties As Object
        Function Range(Optional ByVal Start As Object = Nothing, Optional ByVal [End] As Object = Nothing) As Range
        Sub SaveAs(Optional ByVal FileName As Object = Nothing, Optional ByVal FileFormat As Object = Nothing, Optional ByVal LockComments As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal AddToRecentFiles As Object = Nothing)
        Sub SaveAs2(Optional ByVal FileName As Object = Nothing, Optional ByVal FileFormat As Object = Nothing, Optional ByVal CompatibilityMode As Object = Nothing)
        Sub Save()
        Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing, Optional ByVal RouteDocument As Object = Nothing)
        Sub Activate()
        Function CanCheckin() As Boolean
        Sub CheckInWithVersion(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Comments As Object = Nothing, Optional ByVal MakePublic As Object = Nothing, Optional ByVal VersionType As Object = Nothing)
    End Interface

    Public Interface Document
        Inherits _Document
    End Interface

    Public Interface Range
        Property Text As String
        ReadOnly Property Start As Integer
        ReadOnly Property [End] As Integer
        ReadOnly Property ContentControls As ContentControls
        ReadOnly Property Information(ByVal Type As WdInformation) As Object
        Sub [Select]()
        Sub Paste()
        Function [GoTo](Optional ByVal What As Object = Nothing, Optional ByVal Which As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Name As Object = Nothing) As Range
    End Interface

    Public Interface Selection
        Property Text As String
        ReadOnly Property Range As Range
        ReadOnly Property Font As Font
        ReadOnly Property Find As Find
        ReadOnly Property Tables As Tables
        ReadOnly Property Information(ByVal Type As WdInformation) As Object
        Function MoveLeft(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer
        Function MoveRight(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer
        Function MoveDown(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer
        Function MoveStart(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing) As Integer
        Function MoveStartWhile(ByVal Cset As Object, Optional ByVal Count As Object = Nothing) As Integer
        Function HomeKey(Optional ByVal Unit As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer
        Function EndKey(Optional ByVal Unit As Object = Nothing, Optional ByVal Extend As Object = Nothing) As Integer
        Function Delete(Optional ByVal Unit As Object = Nothing, Optional ByVal Count As Object = Nothing) As Integer
        Sub TypeText(ByVal Text As String)
        Sub TypeParagraph()
        Sub TypeBackspace()
        Sub WholeStory()
        Sub Copy()
        Sub Paste()
        Sub PasteAndFormat(ByVal Type As WdRecoveryType)
        Sub CopyFormat()
        Sub Sort(Optional ByVal ExcludeHeader As Object = Nothing, Optional ByVal FieldNumber As Object = Nothing, Optional ByVal SortFieldType As Object = Nothing, Optional ByVal SortOrder As Object = Nothing, Optional ByVal FieldNumber2 As Object = Nothing, Optional ByVal SortFieldType2 As Object = Nothing, Optional ByVal SortOrder2 As Object = Nothing)
    End Interface

    Public Interface Font
        Property ColorIndex As Integer
    End Interface

    Public Interface Find
        Property Text As String
        ReadOnly Property Replacement As Replacement
        Property Forward As Boolean
        Function Execute(Optional ByVal FindText As Object = Nothing, Optional ByVal MatchCase As Object = Nothing, Optional ByVal MatchWholeWord As Object = Nothing, Optional ByVal MatchWildcards As Object = Nothing, Optional ByVal MatchSoundsLike As Object = Nothing, Optional ByVal MatchAllWordForms As Object = Nothing, Optional ByVal Forward As Object = Nothing, Optional ByVal Wrap As Object = Nothing, Optional ByVal Format As Object = Nothing, Optional ByVal ReplaceWith As Object = Nothing, Optional ByVal Replace As Object = Nothing) As Boolean
    End Interface

    Public Interface Replacement
        Property Text As String
    End Interface

    Public Interface ContentControls
        Inherits IEnumerable
        Function Add(Optional ByVal Type As WdContentControlType = WdContentControlType.wdContentControlRichText, Optional ByVal Range As Object = Nothing) As ContentControl
        ReadOnly Property Count As Integer
    End Interface

    Public Interface ContentControl
        Property Tag As String
        Property Title As String
        Property Temporary As Boolean
        ReadOnly Property Range As Range
        ReadOnly Property DropdownListEntries As ContentControlListEntries
        Sub Delete(Optional ByVal DeleteContents As Boolean = False)
        Sub Copy()
        Sub SetPlaceholderText(Optional ByVal BuildingBlock As Object = Nothing, Optional ByVal Range As Object = Nothing, Optional ByVal Text As Object = Nothing)
    End Interface

    Public Interface ContentControlListEntries
        Sub Clear()
        Function Add(ByVal Text As String, Optional ByVal Value As String = "", Optional ByVal Index As Integer = 0) As Object
    End Interface

    Public Interface Tables
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Function Item(ByVal Index As Integer) As Table
    End Interface

    Public Interface Table
        ReadOnly Property Rows As Rows
        ReadOnly Property Columns As Columns
        ReadOnly Property Tables As Tables
        ReadOnly Property ID As String
        ReadOnly Property Title As String
        Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Cell
    End Interface

    Public Interface Rows
        ReadOnly Property Count As Integer
        Function Item(ByVal Index As Integer) As Row
    End Interface

    Public Interface Row
        ReadOnly Property Range As Range
        Sub [Select]()
    End Interface

    Public Interface Columns
        ReadOnly Property Count As Integer
    End Interface

    Public Interface Cell
        ReadOnly Property Range As Range
    End Interface

    Public Interface Bookmarks
        Function Add(ByVal Name As String, Optional ByVal Range As Object = Nothing) As Bookmark
        Property ShowHidden As Boolean
    End Interface

    Public Interface Bookmark
        ReadOnly Property Range As Range
    End Interface

    Public Interface Hyperlinks
        Function Add(ByVal Anchor As Object, Optional ByVal Address As Object = Nothing, Optional ByVal SubAddress As Object = Nothing, Optional ByVal ScreenTip As Object = Nothing, Optional ByVal TextToDisplay As Object = Nothing, Optional ByVal Target As Object = Nothing) As Object
    End Interface

    Public Interface RecentFiles
        Inherits IEnumerable
        Function Add(ByVal FileName As Object, Optional ByVal [ReadOnly] As Object = Nothing) As RecentFile
        Default ReadOnly Property Item(ByVal Index As Integer) As RecentFile
        ReadOnly Property Count As Integer
    End Interface

    Public Interface RecentFile
        ReadOnly Property Name As String
        ReadOnly Property Index As Integer
        Sub Delete()
    End Interface

End Namespace

Namespace Microsoft.Office.Core

    Public Enum MsoDocProperties
        msoPropertyTypeNumber = 1
        msoPropertyTypeBoolean = 2
        msoPropertyTypeDate = 3
        msoPropertyTypeString = 4
        msoPropertyTypeFloat = 5
    End Enum

    Public Interface DocumentProperties
        Inherits IEnumerable
        Default ReadOnly Property Item(ByVal Index As Object) As DocumentProperty
        Function Add(ByVal Name As String, ByVal LinkToContent As Boolean, Optional ByVal Type As Object = Nothing, Optional ByVal Value As Object = Nothing, Optional ByVal LinkSource As Object = Nothing) As DocumentProperty
    End Interface

    Public Interface DocumentProperty
        ReadOnly Property Name As String
        Property Value As Object
        Sub Delete()
    End Interface

End Namespace

Namespace Microsoft.Office.Interop.Excel
    ''' <summary>
    ''' This interface is empty, unlike Excel's _Application, which carries the whole Excel object
    ''' model; code can only hold or compare a reference of this type.
    ''' </summary>
    Public Interface _Application
    End Interface
End Namespace

Namespace Microsoft.Office.Interop.PowerPoint
    Public Interface _Application
    End Interface
End Namespace

Namespace Microsoft.Office.Interop.MSProject
    Public Interface _MSProject
    End Interface
End Namespace
