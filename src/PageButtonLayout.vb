' A page button layout that reads its prototype from Page Button.xml under LayoutDefinition and
' Prototype, through DataLayout.GetFromXML, so a missing or malformed file throws.
Option Strict On
Option Explicit On 
Option Infer Off


Public Class PageButtonLayout
	Inherits BaseLayout

	Public Sub New(ByVal dataLayout As DataLayout, ByVal layoutLocType As BaseLayout.LayoutLocationType)
		MyBase.New(dataLayout, layoutLocType)
	End Sub

	Public Overrides Function GetPrototype() As DataLayout
		Dim relSrcPath As String = SharedUtils.GetCombinedPath("LayoutDefinition", "Prototype", "Page Button.xml")
		Return DataLayout.GetFromXML(relSrcPath)
	End Function
End Class
