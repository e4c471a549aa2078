Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ActionItemInstanceList
        Inherits List(Of ActionItemInstance)

        ''' <summary>True when the list holds the same occurrence: same item, same original day, both derived or not.</summary>
        Public Function ContainsInstance(ByVal instance As ActionItemInstance) As Boolean
            Return Exists(Function(i) i.ActionItemID = instance.ActionItemID AndAlso i.IsDerived = instance.IsDerived AndAlso
                              i.OriginalDate.Date = instance.OriginalDate.Date)
        End Function

        ''' <summary>True when an instance of the same item was moved away from the occurrence's day.</summary>
        Public Function ContainsModifiedInstance(ByVal instance As ActionItemInstance) As Boolean
            Return Exists(Function(i) i.ActionItemID = instance.ActionItemID AndAlso i.OriginalDate.Date = instance.ActionItemDate.Date)
        End Function

        Public Function ContainsInstanceWithSameDate(ByVal instance As ActionItemInstance) As Boolean
            Return Exists(Function(i) i.ActionItemDate.Date = instance.ActionItemDate.Date)
        End Function

        ''' <summary>
        ''' These instances and the other list's, each occurrence once, in date order; at most
        ''' maxCount of them when maxCount is positive.
        ''' </summary>
        Public Function Merge(ByVal other As ActionItemInstanceList, ByVal maxCount As Integer) As ActionItemInstanceList
            Dim merged As New ActionItemInstanceList
            For Each instance In Me.Concat(other).OrderBy(Function(i) i.ActionItemDate)
                If Not merged.ContainsInstance(instance) Then merged.Add(instance)
                If merged.Count = maxCount Then Exit For
            Next
            Return merged
        End Function

    End Class

End Namespace
