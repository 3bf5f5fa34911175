' Declares one parameterless Configure method for implementers to provide; it returns nothing.
Namespace Interfaces
    Public Interface SOAddInConfigurationInterface
        Sub Configure()
    End Interface

End Namespace
