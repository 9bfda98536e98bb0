' Delegate signature for property-change notifications, receiving the sender and event arguments.
Imports PELMEVEL.MetaData

Namespace BLL

Public Delegate Sub PropertyChangedHandler(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)

End Namespace
