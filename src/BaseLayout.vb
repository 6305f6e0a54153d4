Imports System
Imports System.Collections
Imports GalvaVik

''' <summary>
''' Base for every layout that can be placed on a page. Subclasses must supply GetPrototype. The
''' location type passed to the constructor decides which buttons tab the palette shows.
''' </summary>
Public MustInherit Class BaseLayout

    Private _dataLayout As DataLayout
    Private _parentDataLayout As DataLayout

    Private _defaultRowAttributes As New Hashtable()
    Private _defaultCellAttributes As New Hashtable()
    Private _isMaster As Boolean = False

    'this is for panel property panel with the matched panel control name
    Private _IsInsideRecordPanel As Boolean = False
    Private _IsInsideTablePanel As Boolean = False
    Private _layoutLocType As LayoutLocationType

    ''' <summary>
    ''' Because this field is public, a list assigned here replaces the default tabs. TabsList
    ''' returns it as is and only rebuilds it while it is Nothing.
    ''' </summary>
    Public _tabsList As ArrayList = Nothing

    Public Enum LayoutLocationType
        PageLevel
        TablePanel
        RecordPanel
        WorkFlow
    End Enum

    Public MustOverride Function GetPrototype() As DataLayout

    'each layout should specify a layout
    Public ReadOnly Property DataLayout() As DataLayout
        Get
            Return (_dataLayout)
        End Get
    End Property

    'used in Addmenu, body section
    Public Property ParentDataLayout() As DataLayout
        Get
            Return (_parentDataLayout)
        End Get
        Set(ByVal Value As DataLayout)
            _parentDataLayout = Value
        End Set
    End Property

    ''' <summary>
    ''' This property specifies the sections to show up in the table. For most cases, just one, 
    ''' "Others". Some Layouts like Gridview or Repeater need Header, Row (Repeater), and Totals.
    ''' "Totals" is traded for "Others" in some chart views.
    ''' </summary>
    Public Overridable ReadOnly Property RowSections() As RowSectionType()
        Get
            ' By default there is a single section, Others.
            Dim result(0) As RowSectionType

            result(0) = RowSectionType.Others
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Indicates that this is a master layout thing, as opposed to an instance of a master.
    ''' Turn this off for noneditable master layout like chart layouts.
    ''' </summary>
    Public Property IsMaster() As Boolean
        Get
            Return _isMaster
        End Get
        Set(ByVal Value As Boolean)
            _isMaster = Value
        End Set
    End Property

    ' This specifies whether the master layout is inserted in a record layout or not,
    ' if not panel property tab won't show up. It also override the IsMaster property.
    '
    Public Property IsInsideRecordPanel() As Boolean
        Get
            Return (_IsInsideRecordPanel)
        End Get
        Set(ByVal Value As Boolean)
            _IsInsideRecordPanel = Value
        End Set
    End Property

    Public Property IsInsideTablePanel() As Boolean
        Get
            Return (_IsInsideTablePanel)
        End Get
        Set(ByVal Value As Boolean)
            _IsInsideTablePanel = Value
        End Set
    End Property

    ''' <summary>
    ''' The data layout and location type are set only here. DataLayout has no setter, and the
    ''' location type cannot be changed later.
    ''' </summary>
    Sub New(ByVal dataLayout As DataLayout, ByVal layoutLocType As LayoutLocationType)
        MyBase.New()
        _dataLayout = dataLayout
        _layoutLocType = layoutLocType
    End Sub

    Public Overridable Function GetRowAttribute(ByVal rowType As RowSectionType) As AttributeType()
        ' Returns an empty array rather than Nothing, so callers can loop over the result
        ' without a null check. Overrides should keep that rule.
        Return CType((New ArrayList()).ToArray(GetType(AttributeType)), AttributeType())
    End Function

    Public Overridable Function GetCellAttribute(ByVal colIndex As Integer, ByVal rowType As RowSectionType) As AttributeType()
        Return CType((New ArrayList()).ToArray(GetType(AttributeType)), AttributeType())
    End Function


    '
    'the ordered layout tabs to show up in the palette
    Public ReadOnly Property TabsList() As ArrayList
        Get
            ' The list is built on first read and then cached in _tabsList, so the overridable
            ' FiltersTabPage and ButtonsTabPage are read only once per instance.
            If _tabsList Is Nothing Then
                Dim result As New ArrayList()
                result.Add(LayoutDefinition.HeaderFooterMenuPage)
                result.Add(LayoutDefinition.ReportFormTabPage)
                result.Add(LayoutDefinition.ChartsTabPage)
                result.Add(LayoutDefinition.FieldTabPage)
                ' Subclasses change these two entries by overriding FiltersTabPage or
                ' ButtonsTabPage. The rest of the list order stays fixed.
                result.Add(FiltersTabPage)
                result.Add(ButtonsTabPage)
                result.Add(LayoutDefinition.OtherTabPage)
                _tabsList = result
            End If
            Return _tabsList
        End Get
    End Property

    Protected Overridable ReadOnly Property ButtonsTabPage() As String
        Get
            ' PageLevel and RecordPanel both get PageButtons. TablePanel and WorkFlow fall
            ' through to the plain Buttons tab.
            Select Case _layoutLocType
                Case LayoutLocationType.PageLevel
                    Return (LayoutDefinition.PageButtonsTabPage)
                Case LayoutLocationType.RecordPanel
                    Return (LayoutDefinition.PageButtonsTabPage)
                Case Else
                    Return (LayoutDefinition.ButtonsTabPage)
            End Select
        End Get
    End Property

    Protected Overridable ReadOnly Property FiltersTabPage() As String
        Get
            Return (LayoutDefinition.FiltersTabPage)
        End Get
    End Property

    Public Function GetSectionHeaderText(ByVal rowType As RowSectionType) As String
        Select Case rowType
            Case RowSectionType.Header
                Return "Column Headings"
            Case RowSectionType.Repeater
                Return "Table row"
            Case RowSectionType.Totals
                Return "Totals"
            Case Else
                ' Others, and any other section, has no header text and gets an empty string.
                Return ""
        End Select
    End Function

    ' OK, this is weird but it helps withe the RowSectionType.Repeater thing
    Public Overridable Function GetDefaultSelectedColumnIndex() As Integer
        ' Subclasses that show a Repeater section can override this to preselect another
        ' column.
        Return 0
    End Function
End Class


'Base for blank panel, be used when user drop a panel control into a div control
Public Class BlankPanelLayout
    Inherits BaseLayout

    Sub New(ByVal dataLayout As DataLayout, ByVal layoutLocType As LayoutLocationType)
        MyBase.New(dataLayout, layoutLocType)
    End Sub

    ''' <summary>
    ''' Without a location type, the panel is treated as page level and gets the page buttons
    ''' tab.
    ''' </summary>
    Public Sub New(ByVal dataLayout As DataLayout)
        MyBase.New(dataLayout, LayoutLocationType.PageLevel)
    End Sub

    Public Overrides Function GetPrototype() As DataLayout
        ' Nothing is cached here: every call reads the Empty Panel prototype file again.
        Dim path As String = SharedUtils.GetCombinedPath("LayoutDefinition", "Prototype", "Empty Panel.xml")
        Return DataLayout.GetFromXML(path)
    End Function
End Class
