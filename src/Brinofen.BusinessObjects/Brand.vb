Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class Brand

        Public Property BrandID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only BrandID from the record; any other columns it holds are ignored.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            BrandID = ReadField(record, "BrandID")
        End Sub
    End Class

End Namespace
