Namespace Global.MMS.Utilities

    ''' <summary>The older name of RENVATEC.Utilities.General.</summary>
    Public Class General
        Inherits RENVATEC.Utilities.General
    End Class

End Namespace
