''' <summary>
''' Published by Form1 on IPC channel "ksatPort" as "ServiceClass". The tracking program calls
''' SendMessage with one line of positions, which raises RaiseClientEvent in the program.
''' </summary>
Public Class ServiceClass
    Inherits System.MarshalByRefObject

    Public Event RaiseClientEvent(ByVal message As String)

    Public Sub SendMessage(ByVal message As String)
        RaiseEvent RaiseClientEvent(message)
    End Sub

    ' No lease: the instance stays published while the program runs.
    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function
End Class
