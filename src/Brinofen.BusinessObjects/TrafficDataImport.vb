Namespace Global.Brinofen.BusinessObjects

    Public Class TrafficDataImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property EntityID As Long
        Public Property BusinessDay As DateTime
        Public Property ReadingMinutes As Integer
        Public Property TrafficCount As Integer

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            BusinessDay = Field(Of DateTime)("BusinessDay")
            ReadingMinutes = Field(Of Integer)("ReadingMinutes")
            TrafficCount = Field(Of Integer)("TrafficCount")
        End Sub

        ''' <summary>A stored traffic row, read by column name like an import record.</summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Me.New(Enumerable.Range(0, reader.FieldCount).ToDictionary(Function(i) reader.GetName(i), Function(i) reader.GetValue(i)))
            EntityID = Field(Of Long)("EntityID")
        End Sub

    End Class

End Namespace
