' Gives table grid layouts their shared shape. That means three row sections (header, repeater and
' totals), fixed CSS classes with scope or style attributes by column position in each section,
' and a header row class. It also sets the filter and row-button tab pages.
' GetDefaultSelectedColumnIndex scans the layout's rows for the first cell holding a GEN: field,
' table, record or panel marker and turns the running colspan into a column index. The regular and
' scrolling subclasses differ only in which prototype XML file they load.
Option Strict On
Option Explicit On 
Option Infer Off


Imports BaseClasses.Utils


Public MustInherit Class TableGridLayout
	Inherits BaseLayout

#Region "Overrides"
	Public Overrides ReadOnly Property RowSections() As RowSectionType()
		Get
			' A new array is built on each read, in the fixed order header, repeater, totals, so
			' no caller can alter a shared copy.
			Dim rowSectionTypes(2) As RowSectionType
			rowSectionTypes(0) = RowSectionType.Header
			rowSectionTypes(1) = RowSectionType.Repeater
			rowSectionTypes(2) = RowSectionType.Totals
			Return rowSectionTypes
		End Get
	End Property

	Public Overrides Function GetCellAttribute(ByVal colIndex As Integer, ByVal rowType As RowSectionType) As AttributeType()
		Dim attribute As AttributeType()
		Select Case rowType
			Case Designer.RowSectionType.Header
                   ' Header columns 0 to 3 get thcnb, column 4 gets thcwb with zero padding, and
                   ' columns 5 and up get thc with scope col. For example, colIndex 4 fails 4 < 4
                   ' and then meets 4 < 5.
                   If colIndex < 4 Then
                       attribute = New AttributeType(0) {}
					attribute(0) = New AttributeType("class", "thcnb") 'do not wrap checkbox
					Return attribute
                   End If

                   If colIndex < 5 Then
                       attribute = New AttributeType(1) {}
					attribute(0) = New AttributeType("class", "thcwb")
                       attribute(1) = New AttributeType("style", "padding:0px;vertical-align:middle;")
                       Return attribute
                   End If

				attribute = New AttributeType(1) {}
				attribute(0) = New AttributeType("class", "thc")
				attribute(1) = New AttributeType("scope", "col")
				Return attribute

			Case Designer.RowSectionType.Repeater
                   ' Repeater columns 0 to 2 take ticnb with scope row, column 3 takes ticwb, and
                   ' every later column takes ttc.
                   If colIndex < 3 Then 'checkbox and row button
                       attribute = New AttributeType(1) {}
                       attribute(0) = New AttributeType("class", "ticnb") 'do not wrap
                       attribute(1) = New AttributeType("scope", "row")
                       Return attribute
                   End If

                   If colIndex < 4 Then
                       attribute = New AttributeType(0) {}
					attribute(0) = New AttributeType("class", "ticwb")
                       Return attribute
                   End If

				attribute = New AttributeType(0) {}
				attribute(0) = New AttributeType("class", "ttc")
				Return attribute

			Case Designer.RowSectionType.Totals
				' In totals only column 0 is marked as a row header; every other column is
				' right-aligned.
				If colIndex = 0 Then
					attribute = New AttributeType(1) {}
					attribute(0) = New AttributeType("class", "ttc")
					attribute(1) = New AttributeType("scope", "row")
					Return attribute
				Else
					attribute = New AttributeType(1) {}
					attribute(0) = New AttributeType("class", "ttc")
                       attribute(1) = New AttributeType("style", "text-align:right")
					Return attribute
				End If

			' The Others section, and any value outside these three, gets the base class's
			' attributes.
			Case Else
				Return MyBase.GetCellAttribute(colIndex, rowType)

		End Select
	End Function

	''' <summary>
	''' Walks the rows in order and, within each row, the cells from left to right, summing
	''' colspans. The first cell containing a GEN: marker gives the index, which is the running span
	''' minus 1. Example: cells with colspans 2 and 3, with the marker in the second, give 2 + 3 - 1
	''' = 4.
	''' </summary>
	Public Overrides Function GetDefaultSelectedColumnIndex() As Integer
		Const INFINITY As Integer = 999999
		Dim selectedIndex As Integer = INFINITY

		' we can't really work with the record pane, so we are interested only in the search pane, the button pane and the generated grid.
		If Not (Me.DataLayout Is Nothing) AndAlso Not (Me.DataLayout.Row Is Nothing) Then
			Dim brokeOutOfLoop As Boolean = False
			For Each rowCtrl As RowControl In Me.DataLayout.Row
				' Nothing rows are skipped, and a row with no Cell array adds nothing.
				If rowCtrl Is Nothing Then Continue For
				If Not (rowCtrl.Cell Is Nothing) Then
					Dim totalColSpan As Integer = 0
					For j As Integer = 0 To rowCtrl.Cell.Length - 1
						' The span is added before the test, so the matching cell's own colspan
						' counts. A colspan that Integer.Parse rejects throws here.
						totalColSpan += rowCtrl.Cell(j).CellSpan
						If (rowCtrl.Cell(j).Value IsNot Nothing AndAlso _
							(StringUtils.InvariantUCase(rowCtrl.Cell(j).Value).Contains("GEN:FIELDVALUE") OrElse _
							StringUtils.InvariantUCase(rowCtrl.Cell(j).Value).Contains("GEN:FIELDLABEL") OrElse _
							StringUtils.InvariantUCase(rowCtrl.Cell(j).Value).Contains("GEN:TABLE") OrElse _
							StringUtils.InvariantUCase(rowCtrl.Cell(j).Value).Contains("GEN:RECORD") OrElse _
							StringUtils.InvariantUCase(rowCtrl.Cell(j).Value).Contains("GEN:PANEL"))) Then

							If totalColSpan - 1 < selectedIndex Then
								selectedIndex = totalColSpan - 1
							End If
							' The first matching cell ends both loops, so later rows are never
							' looked at, even where they would give a smaller index.
							brokeOutOfLoop = True
							Exit For
						End If
					Next
				End If
				If brokeOutOfLoop Then Exit For
			Next
		End If

		' The sentinel survives when there is no layout, no rows, or no marker in any cell.
		If selectedIndex = INFINITY Then
			Return 0 'nothing found in the generated grid
		End If

		Return selectedIndex
	End Function
       ''' <summary>
       ''' Only the header row gets its own class, tch; repeater, totals and Others rows use the
       ''' base row attributes.
       ''' </summary>
       Public Overrides Function GetRowAttribute(ByVal rowType As RowSectionType) As AttributeType()
           Select Case rowType
               Case Designer.RowSectionType.Header
                   Dim attribute As AttributeType() = New AttributeType(0) {}
                   attribute(0) = New AttributeType("class", "tch")
                   Return attribute
           End Select

           Return MyBase.GetRowAttribute(rowType)
       End Function
#End Region
	Public Sub New(ByVal dataLayout As DataLayout, ByVal layoutLocType As BaseLayout.LayoutLocationType)
		MyBase.New(dataLayout, layoutLocType)
	End Sub

	''' <summary>
	''' Filters for these grids go to the above-column filter tab page, and their buttons go to the
	''' row buttons tab page.
	''' </summary>
	Protected Overrides ReadOnly Property FiltersTabPage() As String
		Get
			Return LayoutDefinition.AboveColumnFilterTabPage
		End Get
	End Property

	Protected Overrides ReadOnly Property ButtonsTabPage() As String
		Get
			Return LayoutDefinition.RowButtonsTabPage
		End Get
	End Property
End Class

Public Class TableGridRegularLayout
	Inherits TableGridLayout

#Region "Overrides"
	''' <summary>
	''' The regular grid loads Table Grid Regular.xml; all other behaviour comes from
	''' TableGridLayout.
	''' </summary>
	Public Overrides Function GetPrototype() As DataLayout
		Dim relSrcPath As String = SharedUtils.GetCombinedPath("LayoutDefinition", "Prototype", "Table Grid Regular.xml")
		Return DataLayout.GetFromXML(relSrcPath)
	End Function
#End Region
	Public Sub New(ByVal dataLayout As DataLayout, ByVal layoutLocType As BaseLayout.LayoutLocationType)
		MyBase.New(dataLayout, layoutLocType)
	End Sub
End Class

Public Class TableGridScrollingLayout
	Inherits TableGridLayout

	''' <summary>
	''' The scrolling grid loads Table Grid Scrolling.xml; all other behaviour comes from
	''' TableGridLayout.
	''' </summary>
	Public Overrides Function GetPrototype() As DataLayout
		Dim relSrcPath As String = SharedUtils.GetCombinedPath("LayoutDefinition", "Prototype", "Table Grid Scrolling.xml")
		Return DataLayout.GetFromXML(relSrcPath)
	End Function
#Region "Constructors"
	Public Sub New(ByVal dataLayout As DataLayout, ByVal layoutLocType As BaseLayout.LayoutLocationType)
		MyBase.New(dataLayout, layoutLocType)
	End Sub
#End Region
End Class
