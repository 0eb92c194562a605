' Stand-in for the satellite-tracking program. It sends each line of its standard input, such as
' "ISS,123.4,45.6,0,0,0,0,0,0,200.1,30.2,0,0", to the program's ServiceClass on IPC channel
' "ksatPort".
Module Tracker
    Sub Main()
        System.Runtime.Remoting.Channels.ChannelServices.RegisterChannel(New System.Runtime.Remoting.Channels.Ipc.IpcClientChannel(), False)
        Dim service As IpcService.ServiceClass = CType(Activator.GetObject(GetType(IpcService.ServiceClass), "ipc://ksatPort/ServiceClass"), IpcService.ServiceClass)
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            service.SendMessage(line)
            line = Console.ReadLine()
        Loop
    End Sub
End Module
