Namespace Global.MMS.Utilities

    ''' <summary>The older names of RENVATEC.Utilities' General and MxConstants.</summary>
    Public Class General
        Inherits RENVATEC.Utilities.General
    End Class

    Public Class MxConstants
        Inherits RENVATEC.Utilities.MxConstants
    End Class

End Namespace
