' Stand-in for the vendor's licence key library, which can't be had. It refuses every key, so no
' activation key passes it.
Public Class OwnerKeyCls
    Public Function IsKeyOK(ByVal key As String, ByVal serialNo As String, Optional ByVal otherCode As String = "") As Boolean
        Return False
    End Function
End Class
