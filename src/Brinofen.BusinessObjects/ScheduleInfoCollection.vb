Namespace Global.Brinofen.BusinessObjects

    Public Class ScheduleInfo


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class ScheduleInfoCollection
        Inherits List(Of ScheduleInfo)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ScheduleInfo(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
