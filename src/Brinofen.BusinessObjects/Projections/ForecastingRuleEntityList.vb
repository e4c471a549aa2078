Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastingRuleEntityList
        Inherits List(Of ForecastingRuleEntity)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Advances the reader itself, adding one ForecastingRuleEntity per row until Read returns
        ''' False; an empty result gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ForecastingRuleEntity(reader))
            End While
        End Sub

    End Class

End Namespace
