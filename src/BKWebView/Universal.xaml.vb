Imports System.Windows

Namespace BKWebView
Class Universal

    Private Sub onLoaded(sender As Object, e As RoutedEventArgs)
        '设定按钮的字体 按钮必须已显示，否则不能显示的按钮无法设置

        SetButtonFont(Button1, "\ue830") '地球图标
        SetButtonFont(Button2, "\ue8bb") '箭头图标
        SetButtonFont(Button3, "\ue72c") '刷新
        SetButtonFont(Button4, "\ue700") '菜单

        ' Navigation starts only when the Loaded handler runs, after the button fonts are set;
        ' setting Source on the WebView2 control starts the page load.
        WebView21.Source = New Uri("https://www.44886.com")
    End Sub
End Class

End Namespace
