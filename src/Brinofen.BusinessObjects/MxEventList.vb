Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Marked Serializable like MxEvent, so a list of events can be serialized together with its
    ''' items.
    ''' </summary>
    <Serializable()>
    Public Class MxEventList
        Inherits List(Of MxEvent)

    End Class

End Namespace
