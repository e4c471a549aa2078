Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A row of a store's roster or clocked times; its columns are kept in Items by name.</summary>
    Public Class ShiftInformation
        Inherits EntityBase

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            For i As Integer = 0 To reader.FieldCount - 1
                Items(reader.GetName(i)) = reader.GetValue(i)
            Next
        End Sub

    End Class

    Public Class ShiftInformationList
        Inherits List(Of ShiftInformation)

        Public Sub New()
        End Sub

    End Class

End Namespace
