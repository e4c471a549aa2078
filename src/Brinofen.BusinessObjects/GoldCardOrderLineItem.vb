Namespace Global.Brinofen.BusinessObjects

    Public Class GoldCardOrderLineItem
        Inherits ImportRecordBase

        Public Property CardNumber As String
        ''' <summary>
        ''' Long?, so a line can carry no customer, while DateIssued is a plain Date.
        ''' </summary>
        Public Property CustomerInformationID As Long?
        Public Property DateIssued As Date
        Public Property WebOrderID As String
        ''' <summary>
        ''' Kept as a String, so any leading zeros survive that a numeric type would drop.
        ''' </summary>
        Public Property PINCode As String
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ' Each Field call names the column that matches its property.
            CardNumber = Field(Of String)("CardNumber")
            CustomerInformationID = Field(Of Long?)("CustomerInformationID")
            DateIssued = Field(Of Date)("DateIssued")
            WebOrderID = Field(Of String)("WebOrderID")
            PINCode = Field(Of String)("PINCode")
        End Sub

    End Class

End Namespace
