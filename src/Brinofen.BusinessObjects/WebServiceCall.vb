Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds no properties, and its only constructor is the parameterless one.
    ''' </summary>
    Public Class WebServiceCall


        Public Sub New()
        End Sub

    End Class

End Namespace
