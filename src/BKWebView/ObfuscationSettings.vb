' Declares an empty class with no members or behaviour.
Namespace BKWebView
Public Class ObfuscationSettings
End Class
End Namespace
