Imports System.IO

Public Class SharedUtils
    ''' <summary>
    ''' Joins the parts into one path under the folder that the running program was loaded from,
    ''' so that files shipped beside the program are found whatever the current folder is.
    ''' </summary>
    Public Shared Function GetCombinedPath(ByVal ParamArray parts As String()) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Path.Combine(parts))
    End Function
End Class
