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

End Class
