Namespace Global.Brinofen.BusinessObjects.Labour

    ''' <summary>
    ''' Serializable, and its element type AbsenceReason is serializable too, so the whole list can
    ''' be serialized.
    ''' </summary>
    <Serializable()>
    Public Class AbsenceReasonCollection
        Inherits List(Of AbsenceReason)
    End Class

End Namespace
