Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class UnitOfMeasure

        ''' <summary>
        ''' A Short, so IDs go up to 32767.
        ''' </summary>
        Public Property UnitOfMeasureID As Short
        Public Property UomName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            UnitOfMeasureID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "UnitOfMeasureID", Nothing)
            UomName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "UomName", Nothing)
        End Sub

        ''' <summary>
        ''' Mirrors the reader form for a DataRow, reading the same two columns with the same
        ''' Nothing fallbacks.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            UnitOfMeasureID = MxDataUtility.TryGetValueFromRow(Of Short)(row, "UnitOfMeasureID", Nothing)
            UomName = MxDataUtility.TryGetValueFromRow(Of String)(row, "UomName", Nothing)
        End Sub

    End Class

End Namespace
