' Stand-in for the Edge WebView2 control, whose runtime is a Windows host program that isn't here.
' It renders nothing and runs no script: navigating sets Source and raises NavigationCompleted,
' as the real control does, so no payment completes by itself.
Namespace Global.Microsoft.Web.WebView2.Core
    Public Class CoreWebView2NavigationCompletedEventArgs
        Inherits EventArgs
    End Class

    Public Class CoreWebView2
        Public Property Source As String = "about:blank"
        Public Event NavigationCompleted As EventHandler(Of CoreWebView2NavigationCompletedEventArgs)

        Public Sub Navigate(ByVal uri As String)
            Source = uri
            RaiseEvent NavigationCompleted(Me, New CoreWebView2NavigationCompletedEventArgs())
        End Sub

        Public Sub NavigateToString(ByVal htmlContent As String)
            Navigate("about:blank")
        End Sub

        Public Function ExecuteScriptAsync(ByVal javaScript As String) As Task(Of String)
            Return Task.FromResult("null")
        End Function
    End Class
End Namespace

Namespace Global.Microsoft.Web.WebView2.WinForms
    Public Class WebView2
        Inherits Control

        Public Property CoreWebView2 As Core.CoreWebView2

        Public Function EnsureCoreWebView2Async(ByVal environment As Object) As Task
            If CoreWebView2 Is Nothing Then CoreWebView2 = New Core.CoreWebView2()
            Return Task.CompletedTask
        End Function

        Public Sub NavigateToString(ByVal htmlContent As String)
            CoreWebView2.NavigateToString(htmlContent)
        End Sub
    End Class
End Namespace
