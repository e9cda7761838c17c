' Stand-in controller (device), not part of the product: command line of the stand-in controller.
'   mono LL50ADevice.exe [port] [register file] [flash image]
' Listens on 127.0.0.1:port (default 5020; 0 = any free port), prints "listening on PORT", and
' serves until it is stopped (Ctrl+C or kill).
Imports System.IO

Module Program
    Function Main(ByVal args() As String) As Integer
        Dim server As New DeviceServer()
        If args.Length > 1 Then server.LoadRegisters(args(1))
        If args.Length > 2 Then File.ReadAllBytes(args(2)).CopyTo(server.Flash, 0)
        Dim port As Integer = server.Start(If(args.Length > 0, Integer.Parse(args(0)), 5020))
        Console.WriteLine("listening on " & port.ToString())
        Console.Out.Flush()
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
        Return 0
    End Function
End Module
