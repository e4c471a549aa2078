Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' The Serializable attribute allows serializers that require it to handle this type. The list
    ''' type below also carries the attribute.
    ''' </summary>
    <Serializable()>
    Public Class StoredValuePollingInformation

        Public Property StoredValueActivityID As Long
        Public Property CardNumber As String
        Public Property Amount As Decimal
        Public Property Reconciled As Boolean

        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' A plain list with no loading logic, so the caller adds the items.
    ''' </summary>
    <Serializable()>
    Public Class StoredValuePollingInformationList
        Inherits List(Of StoredValuePollingInformation)

        Public Sub New()
        End Sub

    End Class

End Namespace
