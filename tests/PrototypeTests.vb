Imports System.IO
Imports GalvaVik.Designer
Imports Xunit
Imports Loc = GalvaVik.Designer.BaseLayout.LayoutLocationType

Public Class PrototypeTests

    ''' <summary>
    ''' Each row gives a layout kind with the prototype type and name that it is expected to load.
    ''' IsMaster switches the root between the master and standard prototypes, and a table panel
    ''' gives a PageButton prototype.
    ''' </summary>
    Public Shared Iterator Function Kinds() As IEnumerable(Of Object())
        Yield {New BlankPanelLayout(Nothing), LayoutType.BlankPanel, "EmptyPanel"}
        Yield {New PageButtonLayout(Nothing, Loc.PageLevel), LayoutType.PageButton, "PageButtons"}
        Yield {New PanelButtonLayout(Nothing, Loc.PageLevel), LayoutType.PanelButton, "Button"}
        Yield {New PanelHeaderLayout(Nothing, Loc.PageLevel), LayoutType.PanelHeader, "PanelHeader"}
        Yield {New PanelLayout(Nothing, Loc.PageLevel), LayoutType.Panel, "Panel"}
        Yield {New RecordGridLayout(Nothing, Loc.PageLevel), LayoutType.RecordGrid, "RecordGrid"}
        Yield {New RecordPanelLayout(Nothing, Loc.PageLevel), LayoutType.RecordPanel, "RecordPanel"}
        Yield {New RootLayout(Nothing, Loc.PageLevel) With {.IsMaster = True}, LayoutType.RootLayout, "MasterPageRoot"}
        Yield {New RootLayout(Nothing, Loc.PageLevel), LayoutType.RootLayout, "StandardPageRoot"}
        Yield {New SearchAndFilterLayout(Nothing, Loc.PageLevel), LayoutType.SearchAndFilter, "SearchandFilter"}
        Yield {New TableGridRegularLayout(Nothing, Loc.PageLevel), LayoutType.TableGridRegular, "Repeater"}
        Yield {New TableGridScrollingLayout(Nothing, Loc.PageLevel), LayoutType.TableGridScrolling, "Repeater"}
        Yield {New TablePanelLayout(Nothing, Loc.TablePanel), LayoutType.PageButton, "PageButtons"}
    End Function

    <Theory, MemberData(NameOf(Kinds))>
    Public Sub EachKindGivesItsPrototypeFromAnyFolder(ByVal kind As BaseLayout, ByVal type As LayoutType, ByVal name As String)
        Dim before As String = Directory.GetCurrentDirectory()
        Try
            Directory.SetCurrentDirectory(Path.GetTempPath())
            Dim prototype As DataLayout = kind.GetPrototype()
            Assert.Equal(type, prototype.Type)
            Assert.Equal(name, prototype.Name)
        Finally
            Directory.SetCurrentDirectory(before)
        End Try
    End Sub
End Class
