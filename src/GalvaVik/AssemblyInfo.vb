Imports GalvaVik.Designer
' for designer

' for generated
Namespace Global.GalvaVik
End Namespace
