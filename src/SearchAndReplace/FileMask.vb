' Holds one mask string behind a read-write property, with no checks on its value.
Namespace SearchAndReplace
Public Class FileMask

    Private strMask As String

    Public Property mask() As String
        Get
            mask = strMask
        End Get
        Set(ByVal Value As String)
            strMask = Value
        End Set
    End Property

End Class
End Namespace
