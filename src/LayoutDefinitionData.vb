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
