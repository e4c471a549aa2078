Namespace Global.Brinofen.BusinessObjects.Labour

    ''' <summary>
    ''' Holds a DataTable with only the implicit constructor, so callers must define its columns
    ''' themselves.
    ''' </summary>
    Public Class LabourPayCollection
        Inherits DataTable

    End Class

End Namespace
