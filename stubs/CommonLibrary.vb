' Stand-in for the maker's CommonLibrary, which can't be had: the log viewer only constructs
' CommonFunctions, so the class is empty.
Namespace CommonLibrary
    Public Class CommonFunctions
    End Class
End Namespace
