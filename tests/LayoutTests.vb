Imports GalvaVik.Designer
Imports Xunit
Imports Loc = GalvaVik.Designer.BaseLayout.LayoutLocationType

Public Class LayoutTests

    ''' <summary>
    ''' Builds a grid on a layout named "Repeater" at page level, with the given rows.
    ''' </summary>
    Private Shared Function Grid(ByVal ParamArray rows As ColumnControl()()) As TableGridRegularLayout
        Return New TableGridRegularLayout(LayoutDefinitionTests.Layout("Repeater", LayoutType.TableGridRegular, rows), Loc.PageLevel)
    End Function

    ''' <summary>
    ''' Writes attributes as name=value pairs joined by ";", so each expected value below can be
    ''' compared as a single string.
    ''' </summary>
    Private Shared Function Text(ByVal attributes As AttributeType()) As String
        Return String.Join(";", attributes.Select(Function(a) a.Name & "=" & a.Value))
    End Function

    <Fact>
    Public Sub TabsDependOnKindAndLocation()
        ' A panel at page level has seven tabs in this order; the checks below show that the tab
        ' at index 5, and for the scrolling grid also index 4, change with the layout kind and
        ' location.
        Assert.Equal({"Header, Footer && Menu", "Reports && Forms", "Charts", "Fields, Labels, Sums && Counts", "Filters", "PageButtons", "ASPX && Other Controls"},
                     New PanelLayout(Nothing, Loc.PageLevel).TabsList.Cast(Of String)())
        Assert.Equal("PageButtons", CStr(New RecordPanelLayout(Nothing, Loc.RecordPanel).TabsList(5)))
        Assert.Equal("Buttons", CStr(New PanelButtonLayout(Nothing, Loc.TablePanel).TabsList(5)))
        Assert.Equal("Buttons", CStr(New PanelHeaderLayout(Nothing, Loc.WorkFlow).TabsList(5)))
        Assert.Equal("FilterButtons", CStr(New SearchAndFilterLayout(Nothing, Loc.PageLevel).TabsList(5)))
        Dim tabs As ArrayList = New TableGridScrollingLayout(Nothing, Loc.RecordPanel).TabsList
        Assert.Equal({"AboveColumnFilters", "RowButtons"}, {CStr(tabs(4)), CStr(tabs(5))})
    End Sub

    <Fact>
    Public Sub RowSectionsAndTheirHeaderTexts()
        Dim plain As New BlankPanelLayout(Nothing)
        ' A blank panel has only the Others section, while a regular grid has Header, Repeater and
        ' Totals.
        Assert.Equal({RowSectionType.Others}, plain.RowSections)
        Dim grid As TableGridRegularLayout = LayoutTests.Grid()
        Assert.Equal({RowSectionType.Header, RowSectionType.Repeater, RowSectionType.Totals}, grid.RowSections)
        ' Others has no header text and gives an empty string.
        Assert.Equal({"Column Headings", "Table row", "Totals", ""}, {RowSectionType.Header, RowSectionType.Repeater, RowSectionType.Totals, RowSectionType.Others}.Select(Function(s) grid.GetSectionHeaderText(s)))
    End Sub

    <Fact>
    Public Sub TableGridAttributesFollowSectionAndColumn()
        Dim grid As TableGridRegularLayout = LayoutTests.Grid()
        ' Row and cell attributes depend on both the section and the column index: for example,
        ' header column 3 gets thcnb, column 4 adds a padding style, and column 5 adds scope=col.
        Assert.Equal("class=tch", Text(grid.GetRowAttribute(RowSectionType.Header)))
        Assert.Empty(grid.GetRowAttribute(RowSectionType.Repeater))
        Assert.Equal("class=thcnb", Text(grid.GetCellAttribute(3, RowSectionType.Header)))
        Assert.Equal("class=thcwb;style=padding:0px;vertical-align:middle;", Text(grid.GetCellAttribute(4, RowSectionType.Header)))
        Assert.Equal("class=thc;scope=col", Text(grid.GetCellAttribute(5, RowSectionType.Header)))
        ' In the repeater section, column 2 is the row header with scope=row, and from column 4
        ' the class is ttc.
        Assert.Equal("class=ticnb;scope=row", Text(grid.GetCellAttribute(2, RowSectionType.Repeater)))
        Assert.Equal("class=ticwb", Text(grid.GetCellAttribute(3, RowSectionType.Repeater)))
        Assert.Equal("class=ttc", Text(grid.GetCellAttribute(4, RowSectionType.Repeater)))
        Assert.Equal("class=ttc;scope=row", Text(grid.GetCellAttribute(0, RowSectionType.Totals)))
        Assert.Equal("class=ttc;style=text-align:right", Text(grid.GetCellAttribute(1, RowSectionType.Totals)))
        ' The Others section gets no cell attributes in a grid, and a plain panel gets none in any
        ' section.
        Assert.Empty(grid.GetCellAttribute(0, RowSectionType.Others))

        Dim plain As New PanelLayout(Nothing, Loc.PageLevel)
        Assert.Empty(plain.GetRowAttribute(RowSectionType.Header))
        Assert.Empty(plain.GetCellAttribute(0, RowSectionType.Header))
    End Sub

    <Fact>
    Public Sub DefaultSelectedColumnIsWhereTheFirstGeneratedCellEnds()
        Dim c = Function(value As String, span As Integer) LayoutDefinitionTests.Cell(value, span)
        ' The index is the sum of the spans of the cells before the first generated cell, where a
        ' span of 0 counts as 1: a(1) + b(2) = 3. Matching ignores case, as the lowercase marker
        ' shows.
        Assert.Equal(3, Grid({c("a", 0), c("b", 2), c("<gen:fieldvalue Name='x'/>", 0)}).GetDefaultSelectedColumnIndex())
        For Each marker As String In {"GEN:FieldValue", "GEN:FieldLabel", "GEN:Table", "GEN:Record", "GEN:Panel"}
            ' Each of the five markers is found, and a cell with a Nothing value counts as one
            ' column without raising an error: a(2) + Nothing(1) = 3.
            Assert.Equal(3, Grid({c("a", 2), c(Nothing, 0), c("<" & marker & " Name='x'/>", 0)}).GetDefaultSelectedColumnIndex())
        Next
        ' Rows without a match are passed over; rows after the first match are not read.
        Assert.Equal(2, Grid({c("a", 0)}, {c("a", 2), c("<GEN:Table/>", 0)}, {c("<GEN:Table/>", 0)}).GetDefaultSelectedColumnIndex())
        ' GEN:Button is not one of the recognised markers, so no cell matches and the index is 0;
        ' a grid built without a layout also gives 0.
        Assert.Equal(0, Grid({c("a", 0), c("<GEN:Button/>", 0)}).GetDefaultSelectedColumnIndex())
        Assert.Equal(0, New TableGridRegularLayout(Nothing, Loc.PageLevel).GetDefaultSelectedColumnIndex())
    End Sub
End Class
