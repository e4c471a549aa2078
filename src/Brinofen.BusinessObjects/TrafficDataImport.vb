Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class TrafficDataImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property EntityID As Long
        Public Property BusinessDay As DateTime
        ''' <summary>
        ''' ReadingMinutes and TrafficCount are Integers, so both become 0 when the value passed to
        ''' them is Nothing.
        ''' </summary>
        Public Property ReadingMinutes As Integer
        Public Property TrafficCount As Integer

        ''' <summary>
        ''' The base class keeps the imported values. EntityID is not read here and stays 0.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            BusinessDay = Field(Of DateTime)("BusinessDay")
            ReadingMinutes = Field(Of Integer)("ReadingMinutes")
            TrafficCount = Field(Of Integer)("TrafficCount")
        End Sub

        ''' <summary>
        ''' Gives the base class Nothing as its values and reads EntityID from the row. StoreNumber
        ''' is not read and stays Nothing.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            MyBase.New(Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            BusinessDay = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "BusinessDay", Nothing)
            ReadingMinutes = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ReadingMinutes", Nothing)
            TrafficCount = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "TrafficCount", Nothing)
        End Sub

    End Class

End Namespace
