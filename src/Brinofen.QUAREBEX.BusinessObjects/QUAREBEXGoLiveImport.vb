Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.QUAREBEX.BusinessObjects

    Public Class QUAREBEXGoLiveImport
        Inherits ImportRecordBase

        Public Property EntityID As Long
        Public Property LOCATION_NUM As Integer
        ''' <summary>
        ''' The change amount stays text; CFAGoLiveData.UpdateStoreForGoLive also takes it as a
        ''' String.
        ''' </summary>
        Public Property CHANGE_AMT As String

        Public Sub New()
            MyBase.New(Empty)
        End Sub

        ''' <summary>
        ''' Reads the three fields by key, with the same typing as the customer import: Long,
        ''' Integer, then String.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            EntityID = Field(Of Long)("EntityID")
            LOCATION_NUM = Field(Of Integer)("LOCATION_NUM")
            CHANGE_AMT = Field(Of String)("CHANGE_AMT")
        End Sub

    End Class

End Namespace
