Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.DataValidation

    <Serializable()>
    Public Class Validation

        ''' <summary>
        ''' Valid is 0, so a ValidationDetail whose Status is never set reads as Valid.
        ''' </summary>
        Public Enum StatusEnum
            Valid = 0
            Invalid = 1
            ValidationNotDefined = 2
        End Enum

        ''' <summary>
        ''' Nullable, unlike EntityID and ClerkID, so it can hold no ID; the parameterless
        ''' constructor leaves it Nothing.
        ''' </summary>
        Public Property ValidationID As Long?
        Public Property EntityID As Long
        Public Property TransactionDate As DateTime
        Public Property BusinessDay As DateTime
        Public Property ClerkID As Long
        Public Property ValidationType As DataValidationType

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ValidationID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "ValidationID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ' TransactionDate and BusinessDay come from separate columns and keep their time parts
            ' as read.
            TransactionDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "TransactionDate", Nothing)
            BusinessDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "BusinessDay", Nothing)
            ClerkID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ClerkID", Nothing)
            ' Read as an Integer and cast unchecked, so a number other than Day (1) or Cashier (2)
            ' stays as an undefined enum value.
            ValidationType = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ValidationType", Nothing), DataValidationType)
        End Sub

    End Class

End Namespace
