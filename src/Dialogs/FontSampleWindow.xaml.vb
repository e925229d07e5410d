Imports System.Windows

Namespace Dialogs
Class FontSampleWindow

    ''' <summary>
    ''' Each button is passed, with FontUtil.ApplyFont, the text that Strings.bov reads from the
    ''' .config appSettings under that number.
    ''' </summary>
    Private Sub Control_Init(sender As Object, e As RoutedEventArgs)
        FontUtil.ApplyFont(ButtonOne, Strings.bov(1181917441))
        FontUtil.ApplyFont(ButtonTwo, Strings.bov(1181917470))
        FontUtil.ApplyFont(ButtonThree, Strings.bov(1181917547))
        FontUtil.ApplyFont(ButtonFour, Strings.bov(1181917560))
        ' A missing key reads as "", and New Uri("") throws UriFormatException.
        Me.WebView.Source = New Uri(Strings.bov(1181918074))
    End Sub

End Class

Class StartupWindow

End Class
End Namespace
