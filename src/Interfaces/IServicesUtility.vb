Namespace Interfaces
    ''' <summary>
    ''' Declares one helper that reports whether a DataSet has rows.
    ''' </summary>
    Public Interface IServicesUtility
        Function DataSetHasRows(ds As System.Data.DataSet) As Boolean
    End Interface
End Namespace
