Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Controls
Imports System.Windows.Media

Namespace BKWebView
''' <summary>
''' 设置系统中没有的字体
''' </summary>
Module MyFont
    Dim fontCollection As System.Drawing.Text.PrivateFontCollection = Nothing

    ''' <summary>
    ''' 检查已安装的字体
    ''' </summary>
    ''' <param name="fontName">字体名称</param>
    ''' <returns></returns>
    Public Function IsFontInstalled(fontName As String) As Boolean
        ' The full installed-font list is enumerated again on every call, once per button.
        Dim installedFonts As New System.Drawing.Text.InstalledFontCollection()

        '检查系统是否已安装特定的字体
        For Each family In installedFonts.Families
            If family.Name = fontName Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 设置按钮字体
    ''' </summary>
    ''' <param name="button">按钮</param>
    ''' <param name="text">字符按钮字体</param>
    Public Sub SetButtonFont(button As Button, text As String)
        '如果希望应用程序使用不存在于Windows操作系统的字体（字体必须支持中文），请使用以下代码，并将.ttf文件加入到项目资源
        'TTF字体是Windows和mac OS上最受欢迎的，但TTF不是唯一的格式 --- 它们还广泛使用otf、.woff等文件格式。

        Dim fontName = "Segoe Fluent Icons"
        If IsFontInstalled(fontName) Then
            button.FontFamily = New FontFamily(fontName) '设置按钮的字体；使用.net自带字体
        Else
            ' If the resource is absent, GetObject returns Nothing and File.WriteAllBytes throws.
            Dim fontBytes As Byte() = My.Resources.ResourceManager.GetObject("SegoeFluentIcons")
            ' The converter takes a font's location, not a stream, so the font is written to a file once.
            Dim fontFile As String = Path.Combine(Path.GetTempPath(), "SegoeFluentIcons.ttf")
            If Not File.Exists(fontFile) Then File.WriteAllBytes(fontFile, fontBytes)
            Dim familyConverter As FontFamilyConverter = New FontFamilyConverter()
            ' A new family is built for each button; nothing is cached between calls.
            button.FontFamily = DirectCast(familyConverter.ConvertFrom(New Uri(fontFile).AbsoluteUri & "#" & fontName), FontFamily) '以资源文件中的字体为按钮的字体
        End If
        '以上代码将中文字体符转换为unicode字符串，以方便直接显示中文字体符

        button.Content = Regex.Unescape(text)  '普通按钮

    End Sub

End Module
End Namespace
