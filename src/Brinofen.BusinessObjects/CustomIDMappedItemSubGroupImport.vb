Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An imported inventory item sub group keyed by a source-system ID.</summary>
    Public Class CustomIDMappedItemSubGroupImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' The source-system key of the sub group, separate from this system's ItemSubGroupID.
        ''' </summary>
        Public Property ExternalLinkID As String
        Public Property Name As String
        Public Property Description As String
        ''' <summary>
        ''' Left at 0 by the constructor.
        ''' </summary>
        Public Property ItemSubGroupID As Long
        Public Property ImportMapSourceSystemID As Long
        Public Property ImportEntityID As Long

        ''' <summary>
        ''' Reads only ExternalLinkID, Name and Description after the base constructor;
        ''' ItemSubGroupID, ImportMapSourceSystemID and ImportEntityID keep their default of 0.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ExternalLinkID = Field(Of String)("ExternalLinkID")
            Name = Field(Of String)("Name")
            Description = Field(Of String)("Description")
        End Sub

    End Class

End Namespace
