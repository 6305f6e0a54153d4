' A search and filter layout that reads its prototype from Search and Filter.xml under
' LayoutDefinition and Prototype. It overrides its buttons tab page with
' LayoutDefinition.FilterButtonsTabPage.
Option Strict On
Option Explicit On 
Option Infer Off


Imports BaseClasses.Utils

Public Class SearchAndFilterLayout
	Inherits BaseLayout

	Public Sub New(ByVal dataLayout As DataLayout, ByVal layoutLocType As BaseLayout.LayoutLocationType)
		MyBase.New(dataLayout, layoutLocType)
	End Sub

	Public Overrides Function GetPrototype() As DataLayout
		Dim relSrcPath As String = SharedUtils.GetCombinedPath("LayoutDefinition", "Prototype", "Search and Filter.xml")
		Return DataLayout.GetFromXML(relSrcPath)
	End Function
	
	Protected Overrides ReadOnly Property ButtonsTabPage() As String
		Get
			Return LayoutDefinition.FilterButtonsTabPage
		End Get
	End Property
End Class
