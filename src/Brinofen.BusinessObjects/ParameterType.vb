Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Names eleven parameter kinds with explicit values 0 through 10, so each member's integer
    ''' form is fixed.
    ''' </summary>
    Public Enum ParameterType
        StartingDate = 0
        EndingDate = 1
        ExportDefinition = 2
        entityId = 3
        exportDate = 4
        exportEndDate = 5
        exportStartDate = 6
        StoreNumber = 7
        StringKey = 8
        LongKey = 9
        intKey = 10
    End Enum

End Namespace
