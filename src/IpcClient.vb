''' <summary>
''' The remoting object of the first copy; a later copy calls CallFromClient to wake it.
''' </summary>
Public Class IpcClient
    Inherits MarshalByRefObject

    Public Delegate Sub ActivatedEventHandler()
    Public Event Activated As ActivatedEventHandler

    Public Sub CallFromClient()
        RaiseEvent Activated()
    End Sub

    ''' <summary>
    ''' No lease: the object lives as long as the program (Mono does not honour a zero LeaseTime).
    ''' </summary>
    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

End Class
