''' <summary>
''' Generated from a schema; members keep declaration order, so reordering changes their numeric
''' values.
''' </summary>
<System.Serializable(), System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.42")> _
Public Enum LayoutType
    PanelHeader
    SearchAndFilter
    PanelButton
    RecordGrid
    TableGridRegular
    TableGridScrolling
    RecordPanel
    TablePanel
    Panel
    BlankPanel
    PageButton
    RootLayout
End Enum

<System.Serializable(), System.CodeDom.Compiler.GeneratedCode("xsd", "2.0.50727.42")> _
Public Enum RowSectionType
    Header
    Repeater
    Totals
    Others
End Enum

#Region " SectionNameType "
''' <summary>
''' Not schema-generated; the inline notes pair sections with the areas they stand for.
''' </summary>
Public Enum SectionNameType
    SearchandFilter
    Button
    AboveNonRepeater    'DataEntry
    Repeater  'Above, Below non repeater
    BelowNonRepeater
    PageButtons
    EmptyPanel
End Enum
#End Region

''' <summary>
''' One layout of a page: its rows of cells. XmlSerializer builds the XML shape from the public
''' properties, and a prototype file holds one DataLayout as its root element.
''' </summary>
<System.Serializable()> _
Public Class DataLayout
    Public Property Name As String
    Public Property Type As LayoutType
    Public Property PanelControlName As String

    <System.Xml.Serialization.XmlElementAttribute("Row")> _
    Public Property Row As RowControl()

    ''' <summary>
    ''' Like LayoutDefinition.GetFromXML, errors are not caught.
    ''' </summary>
    Public Shared Function GetFromXML(ByVal path As String) As DataLayout
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(DataLayout))
        Using reader As New System.IO.StreamReader(path)
            Return CType(serializer.Deserialize(reader), DataLayout)
        End Using
    End Function
End Class

<System.Serializable()> _
Public Class RowControl
    <System.Xml.Serialization.XmlElementAttribute("Cell")> _
    Public Property Cell As ColumnControl()
End Class

<System.Serializable()> _
Public Class ColumnControl
    Public Property Value As String
    Public Property CellAttributes As AttributeType()

    ''' <summary>
    ''' The cell's colspan attribute, 1 when it has none.
    ''' </summary>
    Public ReadOnly Property CellSpan As Integer
        Get
            Return AttributeType.GetAttributeIntValue(CellAttributes, "colspan", 1)
        End Get
    End Property
End Class

''' <summary>
''' A name and value pair, such as an HTML attribute of a cell or row.
''' </summary>
<System.Serializable()> _
Public Class AttributeType
    Public Property Name As String
    Public Property Value As String

    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal name As String, ByVal value As String)
        MyBase.New()
        Me.Name = name
        Me.Value = value
    End Sub

    ''' <summary>
    ''' The value of the first attribute of that name as a number, or the default when the array is
    ''' Nothing or holds no attribute of that name.
    ''' </summary>
    Public Shared Function GetAttributeIntValue(ByVal attributes As AttributeType(), ByVal name As String, ByVal defaultValue As Integer) As Integer
        If attributes Is Nothing Then
            Return defaultValue
        End If
        For Each attr As AttributeType In attributes
            If attr.Name = name Then
                Return Integer.Parse(attr.Value)
            End If
        Next
        Return defaultValue
    End Function
End Class
