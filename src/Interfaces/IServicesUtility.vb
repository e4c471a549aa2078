Imports RENVATEC.Utilities
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports Brinofen.Data.Core

Namespace Interfaces
    Public Interface IServicesUtility
        Function DataSetHasRows(ds As System.Data.DataSet) As Boolean
    End Interface
End Namespace
