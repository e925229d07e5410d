''' <summary>
''' Shows a CToast alert for every message except two specific values, which are ignored; a Nothing
''' message reaching the alert is passed as an empty string.
''' </summary>
Public NotInheritable Class ToastNotifier

    Public Sub ShowToast(ByVal message As String)

        Select Case message
            Case Strings.bov(1181917394), Strings.bov(1181917484)

            Case Else
                Library.Common.CToast.Alert(If(message, String.Empty), Strings.bov(1181917490))

        End Select

    End Sub

End Class
