' Stand-in for the vendor's update library and its update server, which can't be had. It stands
' for a server that offers no newer build, so startup goes on with the current files.
Namespace Download
    Public Class DownloadNewExe
        Public Function DownloadeSigner(ByVal startupPath As String) As Boolean
            Return False
        End Function
    End Class
End Namespace
