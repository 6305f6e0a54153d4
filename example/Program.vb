Imports GalvaVik.Designer

' Reads the layout definition file named on the command line and prints its layouts; a table grid
' also shows its palette tabs, default selected column and prototype.
Module Program
    Sub Main(ByVal args As String())
        Dim def As LayoutDefinition = LayoutDefinition.GetFromXML(args(0))
        For Each curLayout As DataLayout In def.Layout
            Console.WriteLine("{0} ({1}): {2} columns", curLayout.Name, curLayout.Type, def.GetColumnSpanCount(curLayout.Name))
            If curLayout.Type = LayoutType.TableGridRegular Then
                Dim grid As New TableGridRegularLayout(curLayout, BaseLayout.LayoutLocationType.PageLevel)
                Console.WriteLine("  tabs: " & String.Join(" | ", grid.TabsList.ToArray()))
                Console.WriteLine("  default selected column: " & grid.GetDefaultSelectedColumnIndex())
                Dim prototype As DataLayout = grid.GetPrototype()
                Console.WriteLine("  prototype: {0} ({1})", prototype.Name, prototype.Type)
            End If
        Next
    End Sub
End Module
