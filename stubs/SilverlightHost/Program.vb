' The host's command line: SilverlightHost <application assembly>, commands on standard input.
Imports System.Reflection

Module Program
    Function Main(args As String()) As Integer
        Dim host As New Host(Assembly.LoadFrom(IO.Path.GetFullPath(args(0))), Console.In)
        Return If(host.Run(), 0, 1)
    End Function
End Module
