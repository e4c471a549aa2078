Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class SpeedOfServiceReportLine

        Public Property EntityID As Long
        Public Property ServiceEvent As String
        Public Property Services As Long
        ''' <summary>
        ''' Read as given, not computed from Services, so a line with Services of 0 carries whatever
        ''' average the row holds.
        ''' </summary>
        Public Property AverageTime As Decimal

        ''' <summary>
        ''' Leaves numbers at 0 and ServiceEvent at Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(row, "EntityID")
            ServiceEvent = ReadField(row, "ServiceEvent")
            Services = ReadField(row, "Services")
            AverageTime = ReadField(row, "AverageTime")
        End Sub

    End Class

End Namespace
