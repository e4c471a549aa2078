Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class HODetailedWaste

        Public Property ExtraHeaderTextDate As DateTime
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            ' Reads a DataRow through TryGetValueFromRow rather than a reader; the Nothing
            ' fallback arrives as DateTime.MinValue.
            ExtraHeaderTextDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "ExtraHeaderTextDate", Nothing)
        End Sub

    End Class

End Namespace
