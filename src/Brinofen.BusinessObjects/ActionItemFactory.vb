Namespace Global.Brinofen.BusinessObjects

    Public NotInheritable Class ActionItemFactory

        Private Sub New()
        End Sub

        Public Shared Function Create(ByVal record As IDataRecord) As ActionItem
            Return New ActionItem(record)
        End Function

        ''' <summary>
        ''' The instance that follows an instance by its DerivedItemOffset minutes (e.g. the
        ''' delivery of an order), or Nothing when the instance has no offset.
        ''' </summary>
        Public Shared Function CreateDerivedItemInstance(ByVal instance As ActionItemInstance, ByVal isDerived As Boolean) As ActionItemInstance
            If instance Is Nothing OrElse instance.DerivedItemOffset = 0 Then Return Nothing
            Dim derived = DirectCast(instance.MemberwiseCopy(), ActionItemInstance)
            derived.ActionItemDate = instance.ActionItemDate.AddMinutes(instance.DerivedItemOffset)
            derived.IsDerived = isDerived
            derived.DerivedInstance = Nothing
            Return derived
        End Function

    End Class

End Namespace
