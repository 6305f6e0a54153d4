' Holds the list of DataLayout sections for one layout and turns it to and from XML with
' XmlSerializer, through files, strings or a round trip used as a copy. The lookup helpers walk
' the Layout array: by section name, by layout type, by panel control name and type, or flattened
' into every cell. A Layout array of Nothing is treated as empty by most helpers. The string
' constants name the palette tabs and object kinds; BaseLayout.TabsList builds its tab order from
' them.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Collections
Imports System.ComponentModel
Imports System.Security.Cryptography

''' <summary>
''' The root element carries no namespace. Because Layout has XmlElementAttribute, each DataLayout
''' is written as a repeated Layout element with no wrapping array element.
''' </summary>
<System.Serializable(), System.ComponentModel.DesignerCategoryAttribute("code"), System.Diagnostics.DebuggerStepThroughAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42"), System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=True)> _
Public Class LayoutDefinition

    ' Here is some info on the layout. 
    Private layoutField() As DataLayout

    Private tempStringField As String

    Sub New()
        MyBase.New()
        ' This starts as "", which matches the DefaultValueAttribute on TempString, so
        ' XmlSerializer leaves the element out until it is changed.
        Me.tempStringField = ""
    End Sub

    ''' <summary>
    ''' Repeated array of layouts.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Layout")> _
    Public Property Layout() As DataLayout()
        Get
            Return Me.layoutField
        End Get
        Set(ByVal value As DataLayout())
            Me.layoutField = value
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute("")> _
    Public Property TempString() As String
        Get
            Return Me.tempStringField
        End Get
        Set(ByVal value As String)
            Me.tempStringField = value
        End Set
    End Property


    Public Function GetXMLstring() As String
        ' A new serializer is built on every call. The StringWriter collects the whole document
        ' before it is returned as text.
        Dim LayoutSerializer As XmlSerializer = New XmlSerializer(GetType(LayoutDefinition))

        Dim myStringWriter As StringWriter = New StringWriter()
        LayoutSerializer.Serialize(myStringWriter, Me)
        Dim result As String = myStringWriter.ToString()
        myStringWriter.Close()
        Return (result)
    End Function

    Public Function Clone() As LayoutDefinition
        ' The copy is made by writing to XML and reading back, so only serializable state
        ' survives. If that read fails, GetLayoutFromString gives Nothing and so does Clone.
        Return GetLayoutFromString(Me.GetXMLstring)
    End Function

    'get layout section by name.
    Public Function GetLayoutSection(ByVal sectionName As SectionNameType) As DataLayout

        Try
            ' The enum value is matched by its ToString name against DataLayout.Name. Any
            ' exception in the search is swallowed and gives Nothing, as does no match.
            If (sectionName.ToString() Is Nothing) OrElse (sectionName.ToString().Trim() = "") Then
                Return Nothing
            End If

            If (Not Me.Layout Is Nothing) Then
                For Each tmpLayout As DataLayout In Me.Layout
                    If (tmpLayout.Name = sectionName.ToString()) Then
                        Return (tmpLayout)
                    End If
                Next
            End If
        Catch exp As Exception
            Return Nothing
        End Try

        Return Nothing
    End Function

    'get the cloumn span int from the column layout 'table
    Public Function GetColumnSpanCount(ByVal layoutName As String) As Integer
        Dim totalColSpan As Integer = 0
        ' Only the first layout with this name that has rows is measured. It sums the colspan
        ' attribute of each cell in the first row, read with 1 as the last argument. For example,
        ' cells with colspans 2 and 3 give 5. If no layout matches, the function ends without a
        ' Return and VB yields 0.
        For Each curLayout As DataLayout In Layout
            If curLayout.Name = layoutName Then
                Dim rows As RowControl() = curLayout.Row
                If (Not rows Is Nothing) AndAlso (rows.Length > 0) Then
                    For i As Integer = 0 To rows(0).Cell.Length - 1
                        totalColSpan = totalColSpan + AttributeType.GetAttributeIntValue(rows(0).Cell(i).CellAttributes, "colspan", 1)
                    Next
                    Return (totalColSpan)
                End If
            End If
        Next
    End Function


#Region "layout find helper functions"
    Public Function GetAllCell() As ArrayList
        Dim cells As New ArrayList()
        ' The cells of every row of every layout are appended in array order. Rows or layouts
        ' whose arrays are Nothing are skipped, so the list can be empty but is never Nothing.
        If Layout Is Nothing Then
            Return (cells)
        End If
        For Each curLayout As DataLayout In Layout
            Dim rows As RowControl() = curLayout.Row
            If rows Is Nothing Then
                Continue For
            End If
            For Each row As RowControl In rows
                Dim cellArray As ColumnControl() = row.Cell
                If cellArray Is Nothing Then
                    Continue For
                End If
                cells.AddRange(cellArray)
            Next
        Next
        Return (cells)
    End Function

    '
    ' Find the layout with the given layout type.
    '
    Public Function GetLayoutByType(ByVal layoutType As LayoutType) As DataLayout
        Dim result As DataLayout = Nothing
        If Layout IsNot Nothing Then
            For Each curLayout As DataLayout In Layout
                If curLayout.Type <> layoutType Then
                    Continue For
                End If
                ' Exit For keeps the first layout of the type when several share it. Nothing is
                ' returned when none does.
                result = curLayout
                Exit For
            Next
        End If
        Return (result)
    End Function

    Public Sub RemoveLayoutByType(ByVal layoutType As LayoutType)
        Dim result As New ArrayList()

        If Layout IsNot Nothing Then
            For Each curLayout As DataLayout In Layout
                If curLayout.Type <> layoutType Then
                    result.Add(curLayout)
                End If
            Next
        End If
        ' The array is rebuilt from the survivors. Even when Layout was Nothing, it becomes an
        ' empty array here.
        Me.Layout = CType(result.ToArray(GetType(DataLayout)), DataLayout())
    End Sub

#End Region

#Region "layout load and save helper functions"
    Public Shared Function GetFromXML(ByVal path As String) As LayoutDefinition
        Dim LayoutSerializer As XmlSerializer = New XmlSerializer(GetType(LayoutDefinition))

        Dim Result As LayoutDefinition
        ' Using closes the reader even if deserialization throws. Errors are not caught here and
        ' reach the caller.
        Using LayoutInfoData As StreamReader = New StreamReader(path)
            Result = CType(LayoutSerializer.Deserialize(LayoutInfoData), LayoutDefinition)
        End Using

        Return (Result)
    End Function

    Public Shared Function SaveToXML(ByVal path As String, ByVal myLayout As LayoutDefinition) As Boolean
        Dim LayoutSerializer As XmlSerializer = New XmlSerializer(GetType(LayoutDefinition))

        ' StreamWriter replaces any existing file at the path. The function returns True or
        ' throws; it never returns False.
        Using LayoutInfoData As StreamWriter = New StreamWriter(path)
            LayoutSerializer.Serialize(LayoutInfoData, myLayout)
        End Using

        Return (True)
    End Function

    Public Shared Function GetLayoutFromString(ByVal layoutDef As String) As LayoutDefinition
        Try
            Dim textReader As New StringReader(layoutDef)
            Dim layoutReader As New XmlTextReader(textReader)
            ' With no resolver, external resources named in the XML are not fetched while reading.
            ' Any failure, including malformed text, returns Nothing.
            layoutReader.XmlResolver = Nothing

            Dim serializer As XmlSerializer = New XmlSerializer(GetType(LayoutDefinition))
            Dim def As LayoutDefinition = CType(serializer.Deserialize(layoutReader), LayoutDefinition)

            Return (def)
        Catch exp As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetDataLayout(ByVal panelCtrlName As String, ByVal type As LayoutType) As DataLayout
        If (Me.Layout Is Nothing) Then
            Return Nothing
        End If

        For Each curLayout As DataLayout In Me.Layout
            ' A layout is returned only when both the panel control name and the type match. The
            ' first such layout in array order wins.
            If curLayout.PanelControlName = panelCtrlName AndAlso curLayout.Type = type Then
                Return (curLayout)
            End If
        Next

        Return (Nothing)
    End Function

    Public Shared Function CreateCell(ByVal CellValue As String) As ColumnControl

        'Create a new cell with this value. 
        Dim NewColumn As New ColumnControl
        NewColumn.Value = CellValue
        Return NewColumn

    End Function

#End Region

    ''' <summary>
    ''' Tab names that BaseLayout.TabsList lists; the doubled ampersands are part of them.
    ''' </summary>
    Public Const FieldTabPage As String = "Fields, Labels, Sums && Counts"
    Public Const ReportFormTabPage As String = "Reports && Forms"
    Public Const OtherTabPage As String = "ASPX && Other Controls"
    Public Const NoObjectTabPage As String = "NoObject"

    Public Const RecordPanel As String = "Record"
    Public Const TablePanel As String = "Table"

    Public Const FiltersTabPage As String = "Filters"
    Public Const FilterButtonsTabPage As String = "FilterButtons"
    Public Const ButtonsTabPage As String = "Buttons"
    Public Const FieldFiltersTabPage As String = "FieldFilters"
    Public Const AboveColumnFilterTabPage As String = "AboveColumnFilters"
    Public Const SearchFiltersTabPage As String = "SearchFilters"
    Public Const TotalsObject As String = "Totals"

    Public Const ThirdPartyObject As String = "ThirdParty"
    Public Const HeaderFooterMenuPage As String = "Header, Footer && Menu"
    Public Const MenuTabPage As String = "Menu"
    Public Const RowButtonsTabPage As String = "RowButtons"
    ''' <summary>
    ''' BaseLayout.ButtonsTabPage picks this tab for PageLevel and RecordPanel locations and
    ''' ButtonsTabPage for all others.
    ''' </summary>
    Public Const PageButtonsTabPage As String = "PageButtons"


    Public Const ChartsTabPage As String = "Charts"


    Public Const HeaderOject As String = "Header"
    Public Const FooterOject As String = "Footer"
    Public Const MenuOject As String = "Menu"
    Public Const FieldValueObject As String = "FieldValue"
    Public Const FieldLabelObject As String = "FieldLabel"
    Public Const ASPXObject As String = "ASPX"
    Public Const GENObject As String = "GEN"
    Public Const SumsAndCountsObject As String = "Reporting"

    Public Const PanelObject As String = "Panel"

End Class
