Namespace BKWebView
Partial Public Class MainWindow

End Class
End Namespace
