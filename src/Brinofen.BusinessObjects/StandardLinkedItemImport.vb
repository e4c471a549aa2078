Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A sales item whose recipe is one inventory item, sold in one unit and stocked in another.</summary>
    Public Class StandardLinkedItemImport

        Private ReadOnly _record As RecipeImport

        Public Property ItemCode As String
        Public Property ItemID As Long?
        Public Property SalesUnit As String
        Public Property InventoryUnit As String

        Public ReadOnly Property RecordNumber As Integer
            Get
                Return _record.RecordNumber
            End Get
        End Property

        Public Sub New(ByVal record As RecipeImport)
            _record = record
        End Sub

    End Class

End Namespace
