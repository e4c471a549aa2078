Namespace Global.MMS.Utilities

    ''' <summary>The older name of RENVATEC.Utilities.MxLogger.</summary>
    Public Class MxLogger
        Inherits RENVATEC.Utilities.MxLogger
    End Class

End Namespace
