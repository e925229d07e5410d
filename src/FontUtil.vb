' Sets a WPF button's font and text. It uses the named font family when it is installed; otherwise
' the font bytes stored in resources are written to a temp .ttf file, and the family is loaded
' from that file's URI.
Imports System.Drawing.Text
Imports System.Windows.Media
Imports System.Text.RegularExpressions

Module FontUtil

    Private _fontCollection As System.Drawing.Text.PrivateFontCollection = Nothing

    Public Function IsFontInstalled(fontName As String) As Boolean
        Dim installed As System.Drawing.Text.InstalledFontCollection = New System.Drawing.Text.InstalledFontCollection()

        For Each family As System.Drawing.FontFamily In installed.Families

            ' The comparison is an exact, case-sensitive match against System.Drawing family
            ' names.
            If family.Name = fontName Then
                Return True
            End If

        Next

        Return False

    End Function

    Public Sub ApplyFont(button As System.Windows.Controls.Button, text As String)

        Dim fname As String = Strings.bov(1181917410)

        If IsFontInstalled(fname) = True Then
            button.FontFamily = New FontFamily(fname)
        Else
            Dim fontBytes As Byte() = CType(Resources2.GetResourceManager().GetObject(Strings.bov(1181917387)), Byte())
            Dim fontFile As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Strings.bov(1181917387) & ".ttf")
            ' The file is written only when it is absent, so an existing temp file with that name
            ' is reused as is.
            If Not System.IO.File.Exists(fontFile) Then System.IO.File.WriteAllBytes(fontFile, fontBytes)
            Dim familyConverter As New FontFamilyConverter
            ' The "fileUri#family" form selects the named family inside the font file.
            button.FontFamily = CType(familyConverter.ConvertFrom(New Uri(fontFile).AbsoluteUri & "#" & fname), FontFamily)
        End If

        button.Content = System.Text.RegularExpressions.Regex.Unescape(text)

    End Sub


End Module
