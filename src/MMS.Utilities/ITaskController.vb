Namespace Global.MMS.Utilities

    ''' <summary>The older name of RENVATEC.Utilities.ITaskController; the host implements this one to serve both.</summary>
    Public Interface ITaskController
        Inherits RENVATEC.Utilities.ITaskController
    End Interface

End Namespace
