' A page's message reaches the user as a notice (CToast.Alert writes "title: message" to standard
' output), unless it is the binding noise that each class filters out.
Public Class NoticeTests

    Private Shared Function NoticeOf(show As Action) As String
        Dim before = Console.Out
        Dim notices As New IO.StringWriter()
        Console.SetOut(notices)
        Try
            show()
        Finally
            Console.SetOut(before)
        End Try
        Return notices.ToString()
    End Function

    <Fact>
    Public Sub ScriptObjectShowsPageMessagesButNotBindingNoise()
        Dim bkoffice As New ScriptObjectWPF()
        Assert.Equal("不坑盒子: page says hi" & Environment.NewLine, NoticeOf(Sub() bkoffice.ShowMessage("page says hi")))
        Assert.Equal("", NoticeOf(Sub() bkoffice.ShowMessage("get")))
        Assert.Equal("", NoticeOf(Sub() bkoffice.ShowMessage("bindObjectAsync")))
        Assert.Equal("不坑盒子: " & Environment.NewLine, NoticeOf(Sub() bkoffice.ShowMessage(Nothing)))
    End Sub

    <Fact>
    Public Sub ToastNotifierShowsTextButNotItsNoiseKeys()
        Dim notifier As New ToastNotifier()
        Assert.Equal("Notice title: page says hi" & Environment.NewLine, NoticeOf(Sub() notifier.ShowToast("page says hi")))
        Assert.Equal("", NoticeOf(Sub() notifier.ShowToast("first noise")))
        Assert.Equal("", NoticeOf(Sub() notifier.ShowToast("second noise")))
    End Sub

End Class
