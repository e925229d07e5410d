Imports System.Net.NetworkInformation

Public NotInheritable Class ModuleHost

End Class
