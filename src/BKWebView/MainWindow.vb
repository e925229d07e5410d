' Hosts a WebView2 browser window. The constructor prepares the WebView2 environment only when the
' runtime check passes. The Loaded handler registers the window in a shared list, applies its
' title, size and position, navigates to the start address, and starts a 0.8-second timer. Each
' timer tick, like window initialization, is forwarded to MyNotification along with the window,
' the sender and the event args. Pop-up requests are redirected into this same view, and keyboard
' focus records a Unix-seconds timestamp.
Imports System.Windows
Imports System.Windows.Controls
Imports Library.Common

Namespace BKWebView
Public Class MainWindow

    ''' <summary>
    ''' Each window is appended here when its Loaded handler runs; this class never removes entries.
    ''' </summary>
    Public Shared _openWindows As New Collections.ObjectModel.Collection(Of MainWindow)

    Public Declare Auto Function FindWindow Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer

    ''' <summary>
    ''' Seconds since the Unix epoch at the last keyboard focus, written by LastFocus.
    ''' </summary>
    Private _lastFocusTime As Integer = 0
    Public Url As String = String.Empty
    Private StartAddress As Object = Strings.bov(1181918074)
    Private _title As String = Strings.bov(1181918022)
    ''' <summary>
    ''' These defaults give a 600 by 600 window at (0,0), applied in HandleLoaded.
    ''' </summary>
    Private _width As Double = 600
    Private _height As Double = 600
    Private _left As Double = 0
    Private _top As Double = 0
    ''' <summary>
    ''' Points to the most recently loaded window.
    ''' </summary>
    Public Shared Current As MainWindow
    Private timer As Windows.Threading.DispatcherTimer

    Public Sub New()

        ' 此为设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        If Not WebViewHost.CheckWebView2Runtime() = False Then
            WebViewHost.InitializeEnvironment(Me.WebView)

            AddHandler WebView.CoreWebView2InitializationCompleted, AddressOf CoreWebView2InitializationCompleted
        End If

    End Sub

    Private Sub window_Initialized(sender As Object, e As EventArgs)
        ' New Object(2) has indices 0 to 2, so it holds exactly the window, the sender and the
        ' args.
        Dim objParam() As Object = New Object(2) {}
        objParam(0) = Me
        objParam(1) = sender
        objParam(2) = e
        MyControls.MyNotification.Notification(MyControls.MyNotification.ManagerName, MyControls.MyNotification.WindowInitialized, objParam)
    End Sub

    Public Sub HandleLoaded(sender As Object, e As EventArgs)

        Current = Me
        _openWindows.Add(Me)
        Me.Title = _title
        Me.Width = _width
        Me.Height = _height
        Me.Left = _left
        Me.Top = _top
        Me.Url = Url
        Me.StartAddress = StartAddress

        ' New Uri needs an absolute URI string; a relative or malformed start address throws here.
        WebView.Source = New Uri(CStr(StartAddress))

        ' Every keyboard focus change inside the window refreshes the focus timestamp.
        AddHandler Me.GotKeyboardFocus, Sub(member, args)
                                            LastFocus()
                                        End Sub

        'DispatcherTimer()建立
        timer = New Windows.Threading.DispatcherTimer()

        'Intervalプロパティで間隔を指定する
        timer.Interval = TimeSpan.FromSeconds(0.8)

        'Tickイベントにハンドラを追加
        AddHandler timer.Tick, AddressOf dispatcherTimer_Tick

        'DispatcherTimer操作開始
        timer.Start()

    End Sub

    Private Sub LastFocus()
        _lastFocusTime = GetCurrentTime()
    End Sub

    Private Sub CoreWebView2InitializationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2InitializationCompletedEventArgs)
        ' If initialization failed, there is no pop-up handler and the user agent is left
        ' unchanged.
        If Not e.IsSuccess Then Return
        AddHandler WebView.CoreWebView2.NewWindowRequested, AddressOf webView2NewWindowRequested
        ' The &= operator keeps the default user agent and appends a suffix plus the application
        ' version.
        WebView.CoreWebView2.Settings.UserAgent &= Strings.bov(1181918092) & Library.Common.Info.AppV
    End Sub

    Public Sub Navigate(ByVal url As String)
        ' CoreWebView2 is Nothing until initialization completes, so calling this earlier fails.
        WebView.CoreWebView2.Navigate(url)
    End Sub

    Private Sub CoreWebView2_NavigationCompleted(ByVal sender As System.Object, ByVal e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs)

    End Sub

    Private Sub webView2NewWindowRequested(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NewWindowRequestedEventArgs)
        ' Marking the request handled suppresses the new window, and the requested URI loads in
        ' this view instead.
        e.Handled = True
        WebView.CoreWebView2.Navigate(e.Uri)

    End Sub

    ''' <summary>
    ''' Runs every 0.8 seconds on the window's dispatcher thread.
    ''' </summary>
    Sub dispatcherTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim objParam() As Object = New Object(2) {}
        objParam(0) = Me
        objParam(1) = sender
        objParam(2) = e
        MyControls.MyNotification.Notification(MyControls.MyNotification.ManagerName, MyControls.MyNotification.WindowTimer, objParam)
    End Sub

    ''' <summary>
    ''' Scales a 96-DPI size by the screen's vertical DPI; for example, 100 at 144 DPI gives
    ''' CInt(100*1.5) = 150. It returns the size unchanged if reading the DPI fails, and 1 if
    ''' creating the bitmap or graphics fails.
    ''' </summary>
    Private Function DpiSizeToDefault(size As Integer) As Integer
        Try
            Using bitmap As New System.Drawing.Bitmap(1, 1)
                Using gfx As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap)
                    Try
                        Dim dpiY As Single = gfx.DpiY
                        Return CInt(size * (dpiY / 96.0F)) ' 96 DPIを基準に変換
                    Catch
                        Return size
                    End Try
                End Using
            End Using
        Catch
            Return 1
        End Try
    End Function

    Private Function GetCurrentTime() As Long
        ' 1970年1月1日00:00:00(GMT)からの経過時間(秒)を取得
        Dim baseDate As New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
        Dim nowDate As DateTime = DateTime.UtcNow
        ' The conversion to Long rounds the fractional seconds to the nearest whole second.
        Return CType((nowDate - baseDate).TotalSeconds, Long)
    End Function

End Class
End Namespace
