''' <summary>ServicesUtility's data set checks, for the services that call them unqualified.</summary>
Public Module DataSetUtility

    Public Function DataSetValid(ByVal ds As DataSet) As Boolean
        Return ServicesUtility.DataSetValid(ds)
    End Function

    Public Function DataSetHasRows(ByVal ds As DataSet) As Boolean
        Return ServicesUtility.DataSetHasRows(ds)
    End Function

    Public Function GetFirstRow(ByVal ds As DataSet) As DataRow
        Return ServicesUtility.GetFirstRow(ds)
    End Function

End Module
