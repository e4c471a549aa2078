Namespace Global.Brinofen.MdxData

    Public Class DataHelper

        ''' <summary>The CustomData of an Analysis Services connection: the name of the user the calls run for, which the cube's roles filter by.</summary>
        Public Shared Function CreateCustomDataValue() As String
            Return Threading.Thread.CurrentPrincipal.Identity.Name
        End Function

    End Class

End Namespace
