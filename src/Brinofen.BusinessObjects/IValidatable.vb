Namespace Global.Brinofen.BusinessObjects
    Public Interface IValidatable
        ReadOnly Property ValidationErrors As IList(Of MxEvent)
    End Interface
End Namespace
