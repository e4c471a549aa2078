Namespace Global.Brinofen.Common.Constants

    ''' <summary>Values of a SQL bit column.</summary>
    Public Class BitUtil
        Public Const Off As Boolean = False
    End Class

End Namespace
