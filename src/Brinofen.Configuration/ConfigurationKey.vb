Namespace Global.Brinofen.Configuration

    ''' <summary>The banking variance settings, by the ID of their row (the IDs go on from ConfigurationEnum's).</summary>
    Public Enum ConfigurationKey
        MaximumVarianceHO = 98
        VarianceGreen = 99
        VarianceYellow = 100
        VarianceOrange = 101
        VarianceRed = 102
    End Enum

End Namespace
