' Stand-in for the maker's notification library (MyControls.MyNotification), which is not to be had:
' it hands each notification on as one Trace line that names the manager and the notification.
Namespace MyControls

    Public NotInheritable Class MyNotification

        Public Const ManagerName As String = "BKWebView"
        Public Const WindowInitialized As String = "WindowInitialized"
        Public Const WindowTimer As String = "WindowTimer"

        Public Shared Sub Notification(manager As String, name As String, args() As Object)
            System.Diagnostics.Trace.WriteLine(manager & ": " & name)
        End Sub

    End Class

End Namespace
