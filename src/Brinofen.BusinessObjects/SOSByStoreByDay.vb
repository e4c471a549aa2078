Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Rows carry no entity, so they are told apart only by TradingDate and ServiceEvent.
    ''' </summary>
    Public Class SOSByStoreByDay

        Public Property TradingDate As DateTime
        Public Property ServiceEvent As String
        Public Property Services As Long
        Public Property AverageTime As Decimal

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            TradingDate = ReadField(row, "TradingDate")
            ServiceEvent = ReadField(row, "ServiceEvent")
            Services = ReadField(row, "Services")
            AverageTime = ReadField(row, "AverageTime")
        End Sub

    End Class

End Namespace
