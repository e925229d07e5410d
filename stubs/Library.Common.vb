' Stand-in for the maker's common library (Library.Common), which is not to be had:
' only the members that the program calls.
Namespace Library.Common

    Public NotInheritable Class Info

        ''' <summary>The program's folder, ending with a separator, as its callers join it.</summary>
        Public Shared ReadOnly Property AppPath As String
            Get
                Return System.IO.Path.GetDirectoryName(GetType(Info).Assembly.Location) & System.IO.Path.DirectorySeparatorChar
            End Get
        End Property

        ''' <summary>The program's version as "major.minor".</summary>
        Public Shared ReadOnly Property AppV As String
            Get
                Dim version = GetType(Info).Assembly.GetName().Version
                Return version.Major & "." & version.Minor
            End Get
        End Property

    End Class

    Public NotInheritable Class Log

        ''' <summary>Writes the exception to standard error.</summary>
        Public Shared Sub Err(ex As Exception, flag As Boolean)
            Console.Error.WriteLine(ex)
        End Sub

    End Class

    Public NotInheritable Class CToast

        ''' <summary>The notice: writes "title: message" to standard output.</summary>
        Public Shared Sub Alert(message As String, title As String)
            Console.WriteLine(title & ": " & message)
        End Sub

    End Class

End Namespace
