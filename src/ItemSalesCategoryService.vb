' Wraps the data-layer queries for item sales categories in static methods that list, look up,
' insert and update them. Results come back as DataSets, business-object lists or plain values.
' Each method makes one query call and sends any exception through the Enterprise Library "Service
' Policy". It rethrows only when HandleException returns True; otherwise it carries on with
' whatever its local variable still holds. The object form of InsertImport just unpacks its
' argument into the value form, while the two Update overloads feed the same update query from
' different object types.
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ItemSalesCategoryService

    ''' <summary>
    ''' Runs the list-all query with the table name "Category" and returns the DataSet only when
    ''' ServicesUtility.DataSetValid accepts it; anything the check rejects gives Nothing, and a
    ''' swallowed exception leaves dataSet as Nothing going into that check.
    ''' </summary>
    Public Shared Function ListAll() As DataSet
        Dim dataSet As DataSet = Nothing

        Try
            dataSet = Data.ItemData.qryRENVATECItemSalesCategory_ListAll( _
             "Category", _
                    Nothing _
                    )
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If Services.ServicesUtility.DataSetValid(dataSet) Then
            Return dataSet
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Inserts one category and returns the new ID, read from the first column of the first row of
    ''' the returned DataSet and converted with MxDataUtility.LongValue, which is given 0 as its
    ''' fallback.
    ''' </summary>
    Public Shared Function InsertImport(ByVal posDepartmentCode As String, ByVal itemSalesCategory As String, _
     ByVal description As String, ByVal status As Integer, ByVal applyGST As Integer, _
     ByVal sortCode As Integer, ByVal salesItemDeptID As Long) As Long

        Dim dataset As DataSet = Nothing
        Dim datarow As DataRow

        Try
            dataset = Data.SalesItemData.qryRENVATECItemSalesCategory_InsertAndGetID( _
             posDepartmentCode, _
             itemSalesCategory, _
             description, _
             status, _
             applyGST, _
             sortCode, _
             salesItemDeptID, _
             "table0" _
            )

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        datarow = ServicesUtility.GetFirstRow(dataset)

        ' Returning Nothing from a Long function yields 0, so 0 means no row came back, including
        ' after a swallowed exception.
        If datarow Is Nothing Then
            Return Nothing
        End If

        Return MxDataUtility.LongValue(datarow(0), 0)
    End Function

    Public Shared Function InsertImport(ByVal category As CustomIDMappedSalesItemCategoryImport) As Long

        With category
            Return InsertImport(.PosDepartmentCode, .ItemSalesCategory, .Description, .Status, .ApplyGST, .SortCode, .SalesItemDeptID)
        End With

    End Function

    ''' <summary>
    ''' Maps the import object's fields to the update query by position and reports True only for a
    ''' positive result; for example 1 gives True, while 0 or the initial -1 (kept when the policy
    ''' swallows an exception) gives False.
    ''' </summary>
    Public Shared Function Update(ByVal category As CustomIDMappedSalesItemCategoryImport) As Boolean
        Dim success As Integer = -1

        Try
            With category

                success = Data.SalesItemData.qryRENVATECItemSalesCategory_Update( _
                 .ItemSalesCategoryID, _
                 .PosDepartmentCode, _
                 .ItemSalesCategory, _
                    .Description, _
                 .Status, _
                 .SortCode, _
                 .ApplyGST, _
                 .SalesItemDeptID _
                 )
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If success <= 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same update query and positive-means-success rule as the import overload, but fed from a
    ''' SalesItemCategory business object whose property names differ, such as CategoryName and
    ''' CategorySortCode.
    ''' </summary>
    Public Shared Function Update(ByVal category As BusinessObjects.SalesItemCategory) As Boolean
        Dim success As Integer = -1

        Try
            With category

                success = Data.SalesItemData.qryRENVATECItemSalesCategory_Update( _
                 .ItemSalesCategoryId, _
                 .PosDepartmentCode, _
                 .CategoryName, _
                 .CategoryDescription, _
                 .CategoryStatus, _
                 .CategorySortCode, _
                 .CategoryApplyGST, _
                 .SalesItemDeptId _
                 )
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If success <= 0 Then
            Return False
        Else
            Return True
        End If
    End Function

#Region " ItemSalesCategory "
    Public Shared Function ListAllItemSalesCategory() As ItemSalesCategoryList
        Dim itemSalesCategory As ItemSalesCategoryList = Nothing

        Try
            ' The Using block disposes the reader even if building the list throws; if the policy
            ' then swallows the exception, the method returns Nothing rather than a partial list.
            Using reader As IDataReader = Data.ItemData.qryRENVATECItemSalesCategory_ListAll_Reader()
                itemSalesCategory = New ItemSalesCategoryList(reader, True)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return itemSalesCategory
    End Function

    Public Shared Function ListItemSalesCategoryByDepartmentID(ByVal deptId As Integer) As ItemSalesCategoryList
        Dim itemSalesCat As ItemSalesCategoryList = Nothing

        Try
            Using reader As IDataReader = Data.SalesItemData.qryRENVATECItemSalesCategory_ListByDepartmentID_Reader(deptId)
                itemSalesCat = New ItemSalesCategoryList(reader, True)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return itemSalesCat
    End Function

    ''' <summary>
    ''' Reads at most the first row of the lookup; no match returns Nothing, as does a swallowed
    ''' exception.
    ''' </summary>
    Public Shared Function GetItemSalesCategoryByItemSalesCategory(ByVal itemSalesCategory As String) As ItemSalesCategory
        Dim retItemSalesCategory As ItemSalesCategory = Nothing

        Try
            Using reader As IDataReader = Data.ItemData.qryRENVATECItemSalesCategory_GetByItemSalesCategory_Reader( _
             itemSalesCategory _
            )
                If reader.Read Then
                    retItemSalesCategory = New ItemSalesCategory(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return retItemSalesCategory
    End Function
#End Region

End Class
