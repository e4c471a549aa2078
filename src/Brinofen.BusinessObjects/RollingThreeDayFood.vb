Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class RollingThreeDayFood

        Public Property ItemCode As String
        Public Property TradingDate As DateTime
        Public Property TimeOut As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemCode = MxDataUtility.TryGetValueFromRow(Of String)(row, "ItemCode", Nothing)
            TradingDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "TradingDate", Nothing)
            TimeOut = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "TimeOut", Nothing)
        End Sub

    End Class

End Namespace
