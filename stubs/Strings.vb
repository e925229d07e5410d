' Stand-in for the program's hidden string table (Strings.bov), which the source does not hold.
' It decodes nothing and holds no text: each key's text is read from the appSettings of the
' program's .config file, the key being the number; a key that is not there reads as "".
Public Module Strings

    Public Function bov(key As Integer) As String
        Return If(System.Configuration.ConfigurationManager.AppSettings(CStr(key)), String.Empty)
    End Function

End Module
