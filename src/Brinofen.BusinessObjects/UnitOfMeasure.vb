Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class UnitOfMeasure

        Public Property UnitOfMeasureID As Long
        Public Property UomName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            UnitOfMeasureID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UnitOfMeasureID", Nothing)
            UomName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "UomName", Nothing)
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            UnitOfMeasureID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "UnitOfMeasureID", Nothing)
            UomName = MxDataUtility.TryGetValueFromRow(Of String)(row, "UomName", Nothing)
        End Sub

    End Class

End Namespace
