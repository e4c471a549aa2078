Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class XSLTManagerDetails

        Public Property Name As String
        ''' <summary>
        ''' Holds the raw text of the Type column; unlike XSLTExportTaskParameter.Type it is not a
        ''' ParameterType, so nothing here checks it against that enum. The brackets escape the
        ''' keyword.
        ''' </summary>
        Public Property [Type] As String
        Public Property TestValue As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Name = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Name", Nothing)
            [Type] = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Type", Nothing)
            TestValue = MxDataUtility.TryGetValueFromReader(Of String)(reader, "TestValue", Nothing)
        End Sub

    End Class

    Public Class XSLTManagerDetailsList
        Inherits List(Of XSLTManagerDetails)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Turns every remaining reader row into one entry, in reader order, leaving the reader at
        ''' its end.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New XSLTManagerDetails(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
