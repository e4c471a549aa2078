Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A register float's movements sent from a store, with the float summaries they belong to.</summary>
    Public Class RegisterFloatMovementRecord

        ''' <summary>
        ''' Both lists start as Nothing because the record creates neither, so callers must assign
        ''' Movements and Summary before use.
        ''' </summary>
        Public Property Movements As RegisterFloatMovementList
        Public Property Summary As RegisterFloatMovementSummaryList

    End Class

    Public Class RegisterFloatMovementList
        Inherits List(Of RegisterFloatMovement)

    End Class

    Public Class RegisterFloatMovementSummaryList
        Inherits List(Of RegisterFloatMovementSummary)

        ''' <summary>
        ''' This is the only constructor, so a summary list can only be built from a reader. It
        ''' consumes every remaining row and passes False for the linked-data flag.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New RegisterFloatMovementSummary(reader, False))
            End While
        End Sub

        ''' <summary>
        ''' Find returns the first match in list order. With two summaries for float 3, the one read
        ''' first wins; if none matches, the result is Nothing.
        ''' </summary>
        Public Function FindByFloatNumber(ByVal floatNumber As Integer) As RegisterFloatMovementSummary
            Return Find(Function(x) x.FloatNumber = floatNumber)
        End Function

        Public Function FindById(ByVal registerFloatMovementSummaryID As Long) As RegisterFloatMovementSummary
            Return Find(Function(x) x.RegisterFloatMovementSummaryID = registerFloatMovementSummaryID)
        End Function

    End Class

End Namespace
