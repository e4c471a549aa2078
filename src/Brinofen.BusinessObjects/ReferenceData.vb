Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A numeric Value with its Name, built directly or from one reader row.
    ''' </summary>
    Public Class ReferenceData

        Public Property Value As Long
        Public Property Name As String

        ''' <summary>The name as display text.</summary>
        Public ReadOnly Property Text As String
            Get
                Return Name
            End Get
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds a pair without any data source.
        ''' </summary>
        Public Sub New(ByVal value As Long, ByVal name As String)
            Me.Value = value
            Me.Name = name
        End Sub

        ''' <summary>
        ''' Reads the Value and Name columns of the current row without advancing the reader. The
        ''' Nothing passed as the last argument gives 0 for Value and Nothing for Name.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Value = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "Value", Nothing)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
        End Sub

    End Class

End Namespace
