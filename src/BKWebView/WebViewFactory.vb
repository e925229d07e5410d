' Creates and sets up WPF WebView2 browser controls. CheckWebView2 asks the WebView2 runtime for
' its installed version and, when none is found, offers to start the bundled installer.
' GetWebView2 goes through CreateWebView, which gives each control its own environment whose user
' data folder is the application path. When a control's core is ready, it tags the user agent and
' exposes a ScriptObjectWPF to page scripts.
Namespace BKWebView
Friend Module WebViewFactory
    Public WebViews As List(Of Microsoft.Web.WebView2.Wpf.WebView2)
    Public WebView21Template As New Microsoft.Web.WebView2.Wpf.WebView2
    Public CoreWebView2Template As Microsoft.Web.WebView2.Core.CoreWebView2 = Nothing
    Public Function GetCore() As Microsoft.Web.WebView2.Core.CoreWebView2
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True only when a version string comes back. If the lookup throws, the error is
    ''' logged and ver stays empty, so it is handled like a missing runtime. Every prompt branch
    ''' returns False, even when the installer was started.
    ''' </summary>
    Public Function CheckWebView2()
        Dim ver As String = ""
        Try
            ver = Microsoft.Web.WebView2.Core.CoreWebView2Environment.GetAvailableBrowserVersionString("") ''注册表在hkey_lcoal_machine
        Catch ex As Exception
            Library.Common.Log.Err(ex, True)
        End Try
        If ver = "" OrElse ver Is Nothing Then ''如果需要提醒安装，则读取注册表判断，如果已安装Edge,ver不会是空''20231219
            Dim tanchuang = MsgBox("电脑缺 Edge 引擎，是否现在安装？", vbQuestion + vbOKCancel)
            If tanchuang = vbOK Then
                System.Diagnostics.Process.Start(Library.Common.Info.AppPath + "MicrosoftEdgeWebview2Setup.exe")
                Return (False)
            ElseIf tanchuang = vbCancel Then
                Return (False)
            Else
                Return (False)
            End If
        Else
            Return (True)
        End If
    End Function
    Public Async Sub Init(webView)
        ' Nothing as the browser folder means the installed runtime is used, and the second
        ' argument puts user data under the application path. Because this is an Async Sub,
        ' callers cannot await it.
        Dim Core As Microsoft.Web.WebView2.Core.CoreWebView2Environment = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, Library.Common.Info.AppPath)
        Await webView.EnsureCoreWebView2Async(Core) ''组件下载到程序目录
    End Sub
    Private Async Function CreateWebView() As Task(Of Microsoft.Web.WebView2.Wpf.WebView2) ''每个控件带一个核心，非单例
        Try
            Dim NewWebView2 As New Microsoft.Web.WebView2.Wpf.WebView2 ''每个控件带一个核心，核心不能共用，WebView2是个ActiveX控件
            Dim Core As Microsoft.Web.WebView2.Core.CoreWebView2Environment = Await Microsoft.Web.WebView2.Core.CoreWebView2Environment.CreateAsync(Nothing, Library.Common.Info.AppPath) ''组件下载到程序目录
            NewWebView2.EnsureCoreWebView2Async(Core)
            ' Settings are applied here because the core exists only after initialization
            ' finishes. If it is still Nothing, nothing is changed.
            AddHandler NewWebView2.CoreWebView2InitializationCompleted, Sub(sender As Object, e As EventArgs)
                                                                            Dim m_Core As Microsoft.Web.WebView2.Core.CoreWebView2
                                                                            m_Core = NewWebView2.CoreWebView2
                                                                            If m_Core Is Nothing Then Return
                                                                            m_Core.Settings.UserAgent = NewWebView2.CoreWebView2.Settings.UserAgent & " BKOffice/" & Library.Common.Info.AppV
                                                                            m_Core.AddHostObjectToScript("bkoffice", New ScriptObjectWPF())
                                                                            ' Each new document gets a global bkoffice bound to
                                                                            ' the synchronous host-object proxy, and its alert
                                                                            ' calls are routed to ShowMessage.
                                                                            m_Core.AddScriptToExecuteOnDocumentCreatedAsync("bkoffice = chrome.webview.hostObjects.sync.bkoffice;")
                                                                            m_Core.AddScriptToExecuteOnDocumentCreatedAsync("alert = bkoffice.ShowMessage;") '''这代码比Pagecollection_tostring好
                                                                        End Sub

            Return (NewWebView2)
        Catch ex As Exception
            Library.Common.Log.Err(ex, True)
            Return (Nothing)
        End Try

    End Function
    Public Async Function GetWebView2() As Task(Of Microsoft.Web.WebView2.Wpf.WebView2) ''异步方法，等待有个缺点，就是不能定位是这个控件还是其它控件
        Return Await CreateWebView()
    End Function
End Module
End Namespace
