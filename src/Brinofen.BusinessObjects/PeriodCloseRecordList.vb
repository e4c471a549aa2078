Namespace Global.Brinofen.BusinessObjects

    Public Class PeriodCloseRecord


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class PeriodCloseRecordList
        Inherits List(Of PeriodCloseRecord)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New PeriodCloseRecord(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
