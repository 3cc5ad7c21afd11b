' Stand-in for CIL, the maker's obfuscated library that can't be had: just the class and the
' member that Config.Common sets. It does nothing.
Namespace a
    Public Class a
        Public a As String
    End Class
End Namespace
