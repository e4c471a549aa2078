Imports MMS.Utilities

Namespace Global.Brinofen.PromotionPath

    Public Class PromotionPath

        Public Property PromotionPathID As Long
        Public Property PromotionPathName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Values are read by column name with Nothing as the fallback, which becomes 0 for the
            ' Long ID and Nothing for the name.
            PromotionPathID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "PromotionPathID", Nothing)
            PromotionPathName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PromotionPathName", Nothing)
        End Sub

    End Class

End Namespace
