Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.BusinessIntelligence.Filter

    ''' <summary>One condition of a filter group: a field compared with a value.</summary>
    Public Class FilterCondition
        Implements IOrderedFilterObject

        Public Property FilterConditionId As Integer
        Public Property FilterGroupId As Integer
        Public Property FieldName As String
        ''' <summary>
        ''' FilterOperator and FilterType are kept as raw integers; no enum is applied to them here.
        ''' </summary>
        Public Property FilterOperator As Integer
        Public Property FilterType As Integer
        ''' <summary>
        ''' Value is kept as text whatever the type of the field it is compared with.
        ''' </summary>
        Public Property Value As String
        Public Property Order As Integer

        ''' <summary>
        ''' Exposes Order through the shared interface, so conditions and groups share one ordering
        ''' key; FilterGroup.ChildElements holds both kinds.
        ''' </summary>
        Public ReadOnly Property FilterObjectOrder As Integer Implements IOrderedFilterObject.FilterObjectOrder
            Get
                Return Order
            End Get
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads each column of the reader's current row through TryGetValueFromReader, passing
        ''' Nothing as the fallback value; the caller must already have advanced the reader, as
        ''' FilterConditionList does.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            FilterConditionId = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FilterConditionId", Nothing)
            FilterGroupId = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FilterGroupId", Nothing)
            FieldName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FieldName", Nothing)
            FilterOperator = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FilterOperator", Nothing)
            FilterType = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FilterType", Nothing)
            Value = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Value", Nothing)
            Order = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Order", Nothing)
        End Sub

    End Class

End Namespace
