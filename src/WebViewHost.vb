Imports Library.Common

Module WebViewHost
    Public _webViews As List(Of Microsoft.Web.WebView2.Wpf.WebView2)
    Public _webView As Microsoft.Web.WebView2.Wpf.WebView2 = New Microsoft.Web.WebView2.Wpf.WebView2
    Public _coreWebView As Microsoft.Web.WebView2.Core.CoreWebView2 = Nothing
    Private Const BK_CSharp As String = "alert = bkoffice.ShowMessage;"
    '加载WebView
    Public Async Sub InitializeEnvironment(args As Object)
        Dim CoreEnvironment = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(, Info.AppPath)
        Await args.EnsureCoreWebView2Async(CoreEnvironment)
    End Sub

    Private Async Function GetWebContext() As Task(Of Microsoft.Web.WebView2.Wpf.WebView2)
        Try
            Dim CoreWebView1 As Microsoft.Web.WebView2.Core.CoreWebView2
            Dim WebView1 = New Microsoft.Web.WebView2.Wpf.WebView2
            Dim CoreEnvironment1 = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(, Info.AppPath)
            WebView1.EnsureCoreWebView2Async(CoreEnvironment1)
            AddHandler WebView1.CoreWebView2InitializationCompleted, Sub(sender As Object, e As EventArgs)

                                                                         CoreWebView1 = WebView1.CoreWebView2
                                                                         If CoreWebView1 Is Nothing Then Return
                                                                         CoreWebView1.Settings.UserAgent = WebView1.CoreWebView2.Settings.UserAgent & " org.bklauncher.bkticket/" & Info.AppV
                                                                         CoreWebView1.AddHostObjectToScript("bkoffice", New BKWebView.ScriptObjectWPF())
                                                                         CoreWebView1.AddScriptToExecuteOnDocumentCreatedAsync("bkoffice = chrome.webview.hostObjects.sync.bkoffice;")
                                                                         CoreWebView1.AddScriptToExecuteOnDocumentCreatedAsync(BK_CSharp)
                                                                     End Sub

            Return WebView1
        Catch ex As Exception
            Library.Common.Log.Err(ex, True)
            Return Nothing
        End Try
    End Function

    Public Async Function CreateEmptyWebViewAsync() As Task(Of Microsoft.Web.WebView2.Wpf.WebView2)
        Return Await GetWebContext()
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
        If webviewInfo = String.Empty OrElse webviewInfo Is Nothing Then
            Dim action = MsgBox("您的计算机中没有WebView2运行库，是否立刻前往微软官网下载？", MsgBoxStyle.OkCancel + MsgBoxStyle.Question) ' 显示消息框，询问用户是否下载WebView2运行库
            If action = MsgBoxResult.Ok Then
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
