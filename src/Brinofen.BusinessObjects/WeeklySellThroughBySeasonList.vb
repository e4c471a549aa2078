Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Sold, on-hand and sell-through figures for one season within an entity; SellThrough comes
    ''' from the row as stored, not from Sold and OnHand.
    ''' </summary>
    Public Class WeeklySellThroughBySeason

        Public Property EntityID As Long
        Public Property Season As String
        Public Property Sold As Double
        Public Property OnHand As Double
        Public Property SellThrough As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(row, "EntityID")
            Season = ReadField(row, "Season")
            Sold = ReadField(row, "Sold")
            OnHand = ReadField(row, "OnHand")
            SellThrough = ReadField(row, "SellThrough")
        End Sub

    End Class

    Public Class WeeklySellThroughBySeasonList
        Inherits List(Of WeeklySellThroughBySeason)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Creates one entry per row in row order; nothing here groups or removes repeats, so a
        ''' season may appear more than once.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklySellThroughBySeason(row))
            Next
        End Sub

    End Class

End Namespace
