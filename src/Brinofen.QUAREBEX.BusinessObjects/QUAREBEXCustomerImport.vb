Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.QUAREBEX.BusinessObjects

    ''' <summary>
    ''' Each property is filled from the dictionary entry of the same name. Only EntityID and
    ''' LOCATION_NUM are numeric; every other field, phone numbers and ZIP codes included, is kept
    ''' as a String.
    ''' </summary>
    Public Class QUAREBEXCustomerImport
        Inherits ImportRecordBase

        Public Property EntityID As Long
        Public Property LOCATION_NUM As Integer
        Public Property CUSTOMER_ID As String
        Public Property CUSTOMER_NAME As String
        Public Property CONTACT_NAME As String
        Public Property PHONE As String
        Public Property CELL_PHONE As String
        Public Property BILL_TO_ADDRESS_1 As String
        Public Property BILL_TO_ADDRESS_2 As String
        Public Property BILL_TO_CITY As String
        Public Property BILL_TO_STATE As String
        Public Property BILL_TO_ZIP_CODE As String
        Public Property FAX As String
        Public Property EMAIL_ADDRESS As String
        Public Property STATUS_CODE As String
        Public Property CUSTOMER_NOTE As String

        ''' <summary>
        ''' Passes Empty to the base and fills no property, leaving each one at its type's default
        ''' until set.
        ''' </summary>
        Public Sub New()
            MyBase.New(Empty)
        End Sub

        ''' <summary>
        ''' The key strings given to Field must match the dictionary's keys exactly. Renaming a
        ''' property does not change the key it reads, because the string is written separately.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ' Field(Of T) gives the typed value for each key: Long for the entity ID, Integer for
            ' the location number, and String for the rest below.
            EntityID = Field(Of Long)("EntityID")
            LOCATION_NUM = Field(Of Integer)("LOCATION_NUM")
            CUSTOMER_ID = Field(Of String)("CUSTOMER_ID")
            CUSTOMER_NAME = Field(Of String)("CUSTOMER_NAME")
            CONTACT_NAME = Field(Of String)("CONTACT_NAME")
            PHONE = Field(Of String)("PHONE")
            CELL_PHONE = Field(Of String)("CELL_PHONE")
            BILL_TO_ADDRESS_1 = Field(Of String)("BILL_TO_ADDRESS_1")
            BILL_TO_ADDRESS_2 = Field(Of String)("BILL_TO_ADDRESS_2")
            BILL_TO_CITY = Field(Of String)("BILL_TO_CITY")
            BILL_TO_STATE = Field(Of String)("BILL_TO_STATE")
            BILL_TO_ZIP_CODE = Field(Of String)("BILL_TO_ZIP_CODE")
            FAX = Field(Of String)("FAX")
            EMAIL_ADDRESS = Field(Of String)("EMAIL_ADDRESS")
            STATUS_CODE = Field(Of String)("STATUS_CODE")
            CUSTOMER_NOTE = Field(Of String)("CUSTOMER_NOTE")
        End Sub

    End Class

End Namespace
