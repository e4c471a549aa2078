Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Pairs a LocalisationID with its Parent, both Long values read from one reader row.
    ''' </summary>
    Public Class Localisation

        Public Property Parent As Long
        Public Property LocalisationID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' The Nothing passed last is 0 for a Long, and the reader must already be on a row.
            Parent = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "Parent", Nothing)
            LocalisationID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "LocalisationID", Nothing)
        End Sub

    End Class

End Namespace
