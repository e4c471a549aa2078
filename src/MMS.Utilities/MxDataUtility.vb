Namespace Global.MMS.Utilities

    ''' <summary>The same value readers under the MMS.Utilities name that some callers use.</summary>
    Public Class MxDataUtility
        Inherits Global.RENVATEC.Utilities.MxDataUtility
    End Class

End Namespace
