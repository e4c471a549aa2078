Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Insert and Inserted, Update and Updated are distinct members, numbered 0 to 4.
    ''' </summary>
    Public Enum DatabaseActionResultType
        Insert = 0
        Update = 1
        Inserted = 2
        Updated = 3
        Deleted = 4
    End Enum

End Namespace
