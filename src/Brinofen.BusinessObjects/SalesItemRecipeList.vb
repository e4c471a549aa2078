Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a recipe row's zone and service type and exposes them through IIngredients, in the
    ''' same way as SalesItemCombo.
    ''' </summary>
    Public Class SalesItemRecipe
        Implements IIngredients

        Public Property ZoneID As Integer Implements IIngredients.ZoneId
        Public Property ServiceTypeID As Integer Implements IIngredients.ServiceTypeId

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads ZoneID and ServiceTypeID as Integer from the current row. These are the same
        ''' columns that SalesItemCombo reads.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ZoneID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ZoneID", Nothing)
            ServiceTypeID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ServiceTypeID", Nothing)
        End Sub

    End Class

    Public Class SalesItemRecipeList
        Inherits List(Of SalesItemRecipe)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one recipe per row in reader order. The reader ends fully consumed and cannot be
        ''' read again.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItemRecipe(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
