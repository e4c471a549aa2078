Namespace Global.MMS.Utilities

    ''' <summary>The older name of RENVATEC.Utilities.MxException.</summary>
    Public Class MxException
        Inherits RENVATEC.Utilities.MxException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
