Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.PromotionsManager

    ''' <summary>
    ''' A promotion's number, ID, group and title, loaded from one reader row.
    ''' </summary>
    Public Class SimplePromotion

        Public Property PromotionNumber As Integer
        Public Property PromotionID As Long
        Public Property PromotionGroup As String
        Public Property PromotionTitle As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row without advancing it. The Nothing passed as the last
        ''' argument gives 0 for the number and ID and Nothing for the strings.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            PromotionNumber = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PromotionNumber", Nothing)
            PromotionID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PromotionID", Nothing)
            PromotionGroup = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PromotionGroup", Nothing)
            PromotionTitle = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PromotionTitle", Nothing)
        End Sub

    End Class

End Namespace
