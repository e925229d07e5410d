' Exposes a COM-visible object whose ShowMessage shows a given string as a toast, except the exact
' values "get" and "bindObjectAsync".
Imports Library.Common

Namespace BKWebView
''' <summary>
''' web浏览器内使用的脚本对象
''' </summary>
<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class ScriptObjectWPF
    ''' <summary>
    ''' 显示消息
    ''' </summary>
    Public Sub ShowMessage(arg As String)
        If arg = "get" Or arg = "bindObjectAsync" Then '潜在的干扰消息，不予显示
            Return
        End If
        ' A Nothing argument becomes an empty message.
        CToast.Alert(If(arg, ""), "不坑盒子")  '不支持的出错消息，显示
    End Sub
End Class
End Namespace
