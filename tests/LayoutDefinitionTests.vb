Imports System.IO
Imports GalvaVik.Designer
Imports Xunit

Public Class LayoutDefinitionTests

    ' A cell with the given value and, when span is above 0, a colspan attribute.
    Friend Shared Function Cell(ByVal value As String, Optional ByVal span As Integer = 0) As ColumnControl
        Dim result As ColumnControl = LayoutDefinition.CreateCell(value)
        ' A colspan is stored as a text attribute, so the span 3 given for cell "y" reads back as
        ' the string "3".
        If span > 0 Then result.CellAttributes = {New AttributeType("colspan", span.ToString())}
        Return result
    End Function

    Friend Shared Function Layout(ByVal name As String, ByVal type As LayoutType, ByVal ParamArray rows As ColumnControl()()) As DataLayout
        ' The panel control name is always the layout name plus "Panel", so GetDataLayout can find
        ' the layout "Other" by "OtherPanel".
        Dim result As New DataLayout With {.Name = name, .Type = type, .PanelControlName = name & "Panel"}
        result.Row = rows.Select(Function(cells) New RowControl With {.Cell = cells}).ToArray()
        Return result
    End Function

    Private Shared Function Sample() As LayoutDefinition
        Dim def As New LayoutDefinition()
        ' Two layouts share the PageButton type, so a lookup by type shows which match is returned
        ' and a removal by type shows whether every match goes; "Other" has no rows.
        def.Layout = {Layout("PageButtons", LayoutType.PageButton, {Cell("ok", 2), Cell("x"), Cell("y", 3)}),
                      Layout("Repeater", LayoutType.TableGridRegular, {Cell("<GEN:FieldValue Name='a'/>")}, {Cell("b")}),
                      Layout("Other", LayoutType.PageButton)}
        Return def
    End Function

    <Fact>
    Public Sub SaveToXMLAndGetFromXMLKeepEveryPart()
        ' The Finally block deletes the temporary file whether or not an assertion fails.
        Dim path As String = IO.Path.GetTempFileName()
        Try
            Assert.True(LayoutDefinition.SaveToXML(path, Sample()))
            Dim read As LayoutDefinition = LayoutDefinition.GetFromXML(path)

            Assert.Equal({"PageButtons", "Repeater", "Other"}, read.Layout.Select(Function(l) l.Name))
            Assert.Equal(LayoutType.TableGridRegular, read.Layout(1).Type)
            Assert.Equal("RepeaterPanel", read.Layout(1).PanelControlName)
            Assert.Equal(2, read.Layout(1).Row.Length)
            Assert.Equal("<GEN:FieldValue Name='a'/>", read.Layout(1).Row(0).Cell(0).Value)
            Dim attr As AttributeType = read.Layout(0).Row(0).Cell(2).CellAttributes(0)
            Assert.Equal("colspan", attr.Name)
            Assert.Equal("3", attr.Value)
        Finally
            File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub XMLStringReadsBackAndCloneIsDeep()
        Dim original As LayoutDefinition = Sample()
        Dim read As LayoutDefinition = LayoutDefinition.GetLayoutFromString(original.GetXMLstring())
        Assert.Equal("x", read.Layout(0).Row(0).Cell(1).Value)
        ' Cut-off XML gives Nothing rather than an exception.
        Assert.Null(LayoutDefinition.GetLayoutFromString("<LayoutDefinition><Layout>"))

        ' Changing the clone's layout name and a cell value must leave the original untouched,
        ' which shows that layouts and their cells are copied, not shared.
        Dim copy As LayoutDefinition = original.Clone()
        copy.Layout(0).Name = "Changed"
        copy.Layout(0).Row(0).Cell(0).Value = "changed"
        Assert.Equal("PageButtons", original.Layout(0).Name)
        Assert.Equal("ok", original.Layout(0).Row(0).Cell(0).Value)
    End Sub

    <Fact>
    Public Sub FindsAndRemovesLayouts()
        Dim def As LayoutDefinition = Sample()
        ' Assert.Same shows that lookups return the stored layout object itself, not a copy.
        Assert.Same(def.Layout(1), def.GetLayoutSection(SectionNameType.Repeater))
        Assert.Null(def.GetLayoutSection(SectionNameType.EmptyPanel))
        Assert.Same(def.Layout(0), def.GetLayoutByType(LayoutType.PageButton))
        Assert.Null(def.GetLayoutByType(LayoutType.Panel))
        ' Both the panel control name and the type must match; the same name with another type
        ' gives Nothing.
        Assert.Same(def.Layout(2), def.GetDataLayout("OtherPanel", LayoutType.PageButton))
        Assert.Null(def.GetDataLayout("OtherPanel", LayoutType.Panel))

        Dim grid As DataLayout = def.Layout(1)
        ' Both PageButton layouts, at positions 0 and 2, are removed, leaving only the grid.
        def.RemoveLayoutByType(LayoutType.PageButton)
        Assert.Equal({grid}, def.Layout)

        Dim empty As New LayoutDefinition()
        Assert.Null(empty.GetLayoutSection(SectionNameType.Repeater))
        Assert.Null(empty.GetDataLayout("x", LayoutType.Panel))
        ' Removing from an empty definition raises no error, and Layout is an empty array
        ' afterwards, not Nothing.
        empty.RemoveLayoutByType(LayoutType.Panel)
        Assert.Empty(empty.Layout)
    End Sub

    <Fact>
    Public Sub CountsAndCollectsCells()
        Dim def As LayoutDefinition = Sample()
        ' A cell without colspan counts as 1, so the row ok(2), x, y(3) gives 2 + 1 + 3 = 6; a
        ' layout with no rows or an unknown name gives 0.
        Assert.Equal(6, def.GetColumnSpanCount("PageButtons"))
        Assert.Equal(0, def.GetColumnSpanCount("Other"))
        Assert.Equal(0, def.GetColumnSpanCount("Missing"))

        ' An empty row is added so that GetAllCell must pass over a row that has no cells.
        def.Layout(2).Row = {New RowControl()}
        Dim cells As ArrayList = def.GetAllCell()
        ' Cells come back in layout order, then row order, then cell order.
        Assert.Equal({"ok", "x", "y", "<GEN:FieldValue Name='a'/>", "b"}, cells.Cast(Of ColumnControl)().Select(Function(c) c.Value))
        Assert.Empty(New LayoutDefinition().GetAllCell())
    End Sub
End Class
