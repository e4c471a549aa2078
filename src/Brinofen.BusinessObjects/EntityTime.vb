Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One day of the week an entity trades (a row of its trading hours; DayOfWeek 0 = Sunday).
    ''' </summary>
    Public Class EntityTime

        Public Property EntityID As Long
        Public Property DayOfWeek As DayOfWeek

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            DayOfWeek = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "DayOfWeek", Nothing), DayOfWeek)
        End Sub

    End Class

End Namespace
