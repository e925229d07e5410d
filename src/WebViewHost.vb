Imports Library.Common

Module WebViewHost
    Public _webViews As List(Of Microsoft.Web.WebView2.Wpf.WebView2)
    Public _webView As Microsoft.Web.WebView2.Wpf.WebView2 = New Microsoft.Web.WebView2.Wpf.WebView2
    Public _coreWebView As Microsoft.Web.WebView2.Core.CoreWebView2 = Nothing
    Private Const AlertScript As String = "alert = bkoffice.ShowMessage;"
    '加载WebView
    Public Async Sub InitializeEnvironment(webView As Object)
        Dim CoreEnvironment = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(, Info.AppPath)
        Await webView.EnsureCoreWebView2Async(CoreEnvironment)
    End Sub

    Private Async Function CreateWebView() As Task(Of Microsoft.Web.WebView2.Wpf.WebView2)
        Try
            Dim coreWebView As Microsoft.Web.WebView2.Core.CoreWebView2
            Dim newWebView = New Microsoft.Web.WebView2.Wpf.WebView2
            Dim coreEnvironment = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(, Info.AppPath)
            newWebView.EnsureCoreWebView2Async(coreEnvironment)
            ' Runs once the control's core finishes initializing, and sets up the user agent, the
            ' host object and the startup scripts before pages use them.
            AddHandler newWebView.CoreWebView2InitializationCompleted, Sub(sender As Object, e As EventArgs)

                                                                         coreWebView = newWebView.CoreWebView2
                                                                         ' A failed initialization leaves CoreWebView2 as
                                                                         ' Nothing, so setup is skipped.
                                                                         If coreWebView Is Nothing Then Return
                                                                         ' Keeps the default user agent and appends the app
                                                                         ' token and Info.AppV, separated by a space.
                                                                         coreWebView.Settings.UserAgent = newWebView.CoreWebView2.Settings.UserAgent & " org.bklauncher.bkticket/" & Info.AppV
                                                                         coreWebView.AddHostObjectToScript("bkoffice", New BKWebView.ScriptObjectWPF())
                                                                         ' Runs in every new document before its own scripts,
                                                                         ' making the synchronous host proxy a global named
                                                                         ' bkoffice; it needs the host object registered just
                                                                         ' above.
                                                                         coreWebView.AddScriptToExecuteOnDocumentCreatedAsync("bkoffice = chrome.webview.hostObjects.sync.bkoffice;")
                                                                         ' Must follow the previous script, since it points
                                                                         ' alert at bkoffice.ShowMessage.
                                                                         coreWebView.AddScriptToExecuteOnDocumentCreatedAsync(AlertScript)
                                                                     End Sub

            Return newWebView
        Catch ex As Exception
            ' Errors are logged and the caller receives Nothing instead of a control.
            Library.Common.Log.Err(ex, True)
            Return Nothing
        End Try
    End Function

    Public Async Function CreateEmptyWebViewAsync() As Task(Of Microsoft.Web.WebView2.Wpf.WebView2)
        Return Await CreateWebView()
    End Function

    Public Function GetCoreWebView() As Microsoft.Web.WebView2.Core.CoreWebView2
        Return Nothing
    End Function
    '判断是否拥有WebView2运行库
    Public Function CheckWebView2Runtime()
        Dim webviewInfo As String = String.Empty
        Try
            webviewInfo = Microsoft.Web.WebView2.Core.CoreWebView2Environment.GetAvailableBrowserVersionString(String.Empty)
        Catch ex As Exception
            Library.Common.Log.Err(ex, True)
        End Try
        ' Both an empty string and Nothing from the version query count as no runtime installed.
        If webviewInfo = String.Empty OrElse webviewInfo Is Nothing Then
            Dim action = MsgBox("您的计算机中没有WebView2运行库，是否立刻前往微软官网下载？", MsgBoxStyle.OkCancel + MsgBoxStyle.Question) ' 显示消息框，询问用户是否下载WebView2运行库
            If action = MsgBoxResult.Ok Then
                ' Starts the installer stored in the application folder, but still reports False
                ' because the runtime is not yet present.
                Process.Start(Info.AppPath & "\MSEdgeStandaloneWebView2.x64.exe")
                Return False
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function
End Module
