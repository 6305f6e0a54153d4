' The root layout picks its prototype by the kind of page. When IsMaster is set it reads Master
' Page Root.xml, and otherwise Standard Page Root.xml, both from LayoutDefinition and Prototype.
' Both go through DataLayout.GetFromXML, which catches no errors.
Option Strict On
Option Explicit On 
Option Infer Off


Public Class RootLayout
	Inherits BaseLayout

	Public Sub New(ByVal dataLayout As DataLayout, ByVal layoutLocType As BaseLayout.LayoutLocationType)
           MyBase.New(dataLayout, layoutLocType)
       End Sub

	Public Overrides Function GetPrototype() As DataLayout
           Dim relSrcPath As String 

           If Me.IsMaster Then
			relSrcPath = SharedUtils.GetCombinedPath("LayoutDefinition", "Prototype", "Master Page Root.xml")
			Return DataLayout.GetFromXML(relSrcPath)
           End If

           relSrcPath = SharedUtils.GetCombinedPath("LayoutDefinition", "Prototype", "Standard Page Root.xml")
           Return DataLayout.GetFromXML(relSrcPath)
       End Function
   End Class
