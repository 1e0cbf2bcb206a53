''' <summary>
''' Declares shared types for the report components: event delegates for formatting, property
''' editing, filling lists, lookups and symbol translation, plus enums for column usage, data types,
''' comparison operators, search start, Or/And joins and sort direction. It also declares two
''' interfaces. The PSAfterEdit and PSBeforeEdit delegates share PSEditEventArgs, matching the grid
''' handlers in ReportSort.
''' </summary>
Public Delegate Sub ApplyFormatEventHandler(ByVal sender As Object, ByVal e As ApplyFormatEventArgs)
Public Delegate Sub EditPropValueEventHandler(ByVal sender As Object, ByVal e As EditPropValueEventArgs)
Public Delegate Sub FillPropertyGridEventHandler(ByVal sender As Object, ByVal e As FillPropertyGridEventArgs)
Public Delegate Sub FillcmbObjectEventHandler(ByVal sender As Object, ByVal e As FillcmbObjectEventArgs)
Public Delegate Sub LookColValueEventHandler(ByVal sender As Object, ByVal EventArg As LookColValueEventArgs)
Public Delegate Sub PSAfterEditEventHandler(ByVal sender As Object, ByVal e As PSEditEventArgs)
Public Delegate Sub PSBeforeEditEventHandler(ByVal sender As Object, ByVal e As PSEditEventArgs)
Public Delegate Sub TranslateSymbolEventHandler(ByVal sender As Object, ByVal e As TranslateSymbolEventArgs)

''' <summary>
''' Bit flags Filter 1, Sort 2 and Display 4. The combined members are their sums, for example
''' CAF_FilterSort = 1 + 2 = 3 and CAF_ALL = 1 + 2 + 4 = 7.
''' </summary>
Public Enum Enum_ColApplyFor As Integer
    CAF_None = 0
    CAF_Filter = 1
    CAF_Sort = 2
    CAF_Display = 4
    CAF_FilterSort = 3
    CAF_FilterDisplay = 5
    CAF_SortDisplay = 6
    CAF_ALL = 7
End Enum

Public Enum Enum_ColDataType As Integer
    CDT_Text = 0
    CDT_Integer = 1
    CDT_Float = 2
    CDT_Date = 3
    CDT_Boolean = 4
    CDT_List = 5
    CDT_ListNo = 6
End Enum

''' <summary>
''' EC_FirstOne and EC_LastOne bound the full range 0 to 13. EC_Equal through EC_LessEqual, values 0
''' to 5, form the ordering group, and EC_LastEqulalCompare repeats 5 to mark its end. The
''' duplicated values are aliases, not separate operators.
''' </summary>
Public Enum Enum_Comparer As Integer
    EC_FirstOne = 0
    EC_Equal = 0
    EC_NotEqual = 1
    EC_Great = 2
    EC_GreatEqual = 3
    EC_Less = 4
    EC_LessEqual = 5
    EC_LastEqulalCompare = 5
    EC_Include = 6
    EC_NotInclude = 7
    EC_Like = 8
    EC_NotLike = 9
    EC_Empty = 10
    EC_NotEmpty = 11
    EC_True = 12
    EC_False = 13
    EC_LastOne = 13
End Enum

Public Enum Enum_FindFrom As Integer
    FirstRow = 0
    CurRow = 1
End Enum

Public Enum Enum_OrAnd As Integer
    OA_Or = 0
    OA_And = 1
End Enum

''' <summary>
''' ReportSort maps EST_Asc (0) and EST_Desc (1) to its Ascend and Descend check columns.
''' </summary>
Public Enum Enum_SortType As Integer
    EST_Asc = 0
    EST_Desc = 1
End Enum

Public Interface IPSNoteList
    ''' <summary>
    ''' lNo is passed ByRef, so implementations can return a number through it.
    ''' </summary>
    Sub GetNoFromMainList(ByVal MoveButton As ComFun.Enum_MoveButton, ByRef lNo As Long, ByVal strID As String)
    Sub RefreshList(ByVal c As Object, ByVal Columns As clsColumns)
End Interface

''' <summary>
''' Combines form-like members (Show, Hide, Close, Location, Visible, key events) with
''' property-editing events. RefreshProp's ObjectName is optional.
''' </summary>
Public Interface IPopupPropertyGrid
    Event AfterEditPropValue As EditPropValueEventHandler
    Event BeforeEditPropValue As EditPropValueEventHandler
    Event FillPropertyGrid As FillPropertyGridEventHandler
    Event FillcmbObject As FillcmbObjectEventHandler
    Event KeyDown As System.Windows.Forms.KeyEventHandler
    Event KeyUp As System.Windows.Forms.KeyEventHandler
    Event KeyPress As System.Windows.Forms.KeyPressEventHandler
    Event PopupFormHide As System.EventHandler

    Property ObjectName() As String
    Property StartPosition() As System.Windows.Forms.FormStartPosition
    Property Location() As System.Drawing.Point
    Property Visible() As Boolean

    Sub Show()
    Sub Activate()
    Sub Close()
    Sub Hide()
    Sub RefreshProp(Optional ByVal ObjectName As String = "")
End Interface
