Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Carries only the LockedBy text of a row; no other column is read.
    ''' </summary>
    Public Class PeriodCloseRecord

        Public Property LockedBy As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            LockedBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "LockedBy", Nothing)
        End Sub

    End Class

    Public Class PeriodCloseRecordList
        Inherits List(Of PeriodCloseRecord)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads rows to the end of the reader, one PeriodCloseRecord each. The caller still owns
        ''' and closes the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New PeriodCloseRecord(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
