Namespace Global.MMS.Utilities

    ''' <summary>Display text of an enum member, read by EnumUtils and EnumUtilService.</summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class EnumDescription
        Inherits Attribute

        ''' <summary>
        ''' Description is fixed here; extendedDescription defaults to Nothing, in which case
        ''' EnumUtils.GetExtendedDescription falls back to the member's name.
        ''' </summary>
        Public Sub New(ByVal description As String, Optional ByVal extendedDescription As String = Nothing)
            Me.Description = description
            Me.ExtendedDescription = extendedDescription
        End Sub

        Public ReadOnly Property Description As String
        ''' <summary>
        ''' Unlike Description, it has a setter, so it can also be given as a named argument where
        ''' the attribute is applied.
        ''' </summary>
        Public Property ExtendedDescription As String
    End Class

    ''' <summary>
    ''' No constructor, so OrderIndex is set by named argument, as in EnumOrderIndex(OrderIndex:=2);
    ''' when left out, it is 0.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class EnumOrderIndex
        Inherits Attribute

        Public Property OrderIndex As Integer
    End Class

    ''' <summary>
    ''' Set the same way as EnumOrderIndex; an omitted GroupingIndex is 0.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class EnumGroupingIndex
        Inherits Attribute

        Public Property GroupingIndex As Integer
    End Class

    ''' <summary>Names the class (e.g. of Brinofen.Mapping) that handles an enum member.</summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class EnumClassName
        Inherits Attribute

        Public Sub New(ByVal className As String)
            Me.ClassName = className
        End Sub

        ''' <summary>
        ''' Read-only and set only by the constructor; EnumUtils.GetClassName gives String.Empty
        ''' when it is Nothing.
        ''' </summary>
        Public ReadOnly Property ClassName As String
    End Class

End Namespace
