Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class FulfillmentSetting

        Public Property IncludePick As Boolean
        Public Property IncludePack As Boolean
        ''' <summary>
        ''' Kept as one String as the column holds it; nothing here splits it into separate filters.
        ''' </summary>
        Public Property OrderQuickFilterList As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row, so the caller must have called Read first; both flags fall back
        ''' to Nothing, which is False.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            IncludePick = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IncludePick", Nothing)
            IncludePack = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IncludePack", Nothing)
            OrderQuickFilterList = MxDataUtility.TryGetValueFromReader(Of String)(reader, "OrderQuickFilterList", Nothing)
        End Sub

    End Class

End Namespace
