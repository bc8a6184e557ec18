' Stand-in for the Windows Management Instrumentation service, which has no COM here to reach it.
' GetObject in the program's namespace is found before Microsoft.VisualBasic's, so GetCpuId's
' unchanged call lands here. ExecQuery answers Win32_Processor with one processor per physical
' package in /proc/cpuinfo, each with this machine's id from /etc/machine-id.
Imports System.IO

Public Module WmiStandIn
    Public Function GetObject(ByVal PathName As String) As Object
        Return New WmiService()
    End Function

    Public Class WmiService
        Public Function ExecQuery(ByVal query As String) As List(Of Win32Processor)
            Dim id As String = File.ReadAllText("/etc/machine-id").Trim().Substring(0, 16).ToUpper()
            Dim packages = File.ReadAllLines("/proc/cpuinfo").Where(Function(l) l.StartsWith("physical id")).Distinct().Count()
            Return Enumerable.Repeat(New Win32Processor With {.ProcessorId = id}, Math.Max(packages, 1)).ToList()
        End Function
    End Class

    Public Class Win32Processor
        Public Property ProcessorId As String
    End Class
End Module
