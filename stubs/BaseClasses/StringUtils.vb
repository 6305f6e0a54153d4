' Stand-in for the maker's run-time library BaseClasses, which no package registry serves. It holds
' only the member that this project calls: StringUtils.InvariantUCase.
Namespace Global.BaseClasses.Utils
    Public Class StringUtils
        ''' <summary>
        ''' The text upper-cased with the invariant culture.
        ''' </summary>
        Public Shared Function InvariantUCase(ByVal value As String) As String
            Return value.ToUpperInvariant()
        End Function
    End Class
End Namespace
