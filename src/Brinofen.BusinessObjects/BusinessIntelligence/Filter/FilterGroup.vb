Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.BusinessIntelligence.Filter

    ''' <summary>A group of filter conditions and nested groups, joined by one logical operator.</summary>
    Public Class FilterGroup
        Implements IOrderedFilterObject

        Public Property FilterGroupId As Integer
        ''' <summary>
        ''' ParentId is a plain number; this class does not use it to fill ChildElements.
        ''' </summary>
        Public Property ParentId As Integer
        Public Property JoinType As FilterGroupJoinType
        Public Property Order As Integer
        ''' <summary>
        ''' Holds conditions and nested groups together under the shared interface; this class never
        ''' adds to it, so it stays empty until a caller fills it.
        ''' </summary>
        Public Property ChildElements As List(Of IOrderedFilterObject)

        Public ReadOnly Property FilterObjectOrder As Integer Implements IOrderedFilterObject.FilterObjectOrder
            Get
                Return Order
            End Get
        End Property

        ''' <summary>
        ''' Creates the empty child list, so ChildElements is never Nothing on a new group; the
        ''' reader constructor chains here to get the same list.
        ''' </summary>
        Public Sub New()
            ChildElements = New List(Of IOrderedFilterObject)
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Me.New()
            FilterGroupId = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FilterGroupId", Nothing)
            ParentId = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ParentId", Nothing)
            ' The value is read as an Integer and cast: 0 gives And and 1 gives Or, while any
            ' other stored number passes the cast unchecked and matches neither member.
            JoinType = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "JoinType", Nothing), FilterGroupJoinType)
            Order = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "Order", Nothing)
        End Sub

    End Class

End Namespace
