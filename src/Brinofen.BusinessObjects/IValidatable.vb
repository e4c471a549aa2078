Namespace Global.Brinofen.BusinessObjects
    Public Interface IValidatable
        ''' <summary>
        ''' ImportRecordBase.IsValid fails when this list holds any Error or Failure event.
        ''' </summary>
        ReadOnly Property ValidationErrors As MxEventList
    End Interface
End Namespace
