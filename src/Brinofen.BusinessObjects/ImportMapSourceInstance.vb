Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Links an entity to an import map source and an import entity; unlike the employee, job and
    ''' store mappings, it carries no source code.
    ''' </summary>
    Public Class ImportMapSourceInstance

        Public Property EntityID As Long
        Public Property ImportMapSourceID As Long
        Public Property ImportEntityID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the row the reader is already positioned on and does not advance the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ImportMapSourceID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportMapSourceID", Nothing)
            ImportEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ImportEntityID", Nothing)
        End Sub

    End Class

End Namespace
