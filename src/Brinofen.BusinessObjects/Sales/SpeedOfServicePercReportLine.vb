Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class SpeedOfServicePercReportLine

        Public Property EntityID As Long
        Public Property ServiceEvent As String
        ''' <summary>
        ''' Read as given from the row; this class does no scaling, so whether it is a fraction or 0
        ''' to 100 depends on the source.
        ''' </summary>
        Public Property PercentOfTime As Decimal

        ''' <summary>
        ''' Leaves EntityID and PercentOfTime at 0.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(row, "EntityID")
            ServiceEvent = ReadField(row, "ServiceEvent")
            PercentOfTime = ReadField(row, "PercentOfTime")
        End Sub

    End Class

End Namespace
