Imports RENVATEC.Utilities
Imports RENVATEC.Utilities.RENVATEC_Compression_v2
Imports System.Data
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Xceed.Compression
Imports System.Messaging

Namespace BaseSystem.Queues

	<Serializable>
	Partial Public Class mxPolledData_Message
		Implements IMxMessage

		''' <summary>
		''' IsCompressed says which of UnCompressed and Compressed holds the payload; Initialise,
		''' Compress and Decompress keep the other one at Nothing.
		''' </summary>
		Public IsCompressed As Boolean
		Public UnCompressed As DataSet
		Public Compressed As Byte()
		Public POSTypeName As String
		Public POSTypeId As Integer
		Public Property EntityId As Integer Implements IMxMessage.EntityId
		Private _transactionId As Long
		Private _polledDate As Date
		''' <summary>
		''' Stays "Unknown" until a constructor or caller sets a name.
		''' </summary>
		Private _databaseName As String = "Unknown"
		Private _userInfo As String = String.Empty

		Public Sub New()
			MyBase.New()
		End Sub

		Public ReadOnly Property MessageTypeDescription As String
			Get
				' Every instance reports "Sale", whatever its content.
				Return "Sale"
			End Get
		End Property

		Public Property TransactionId As Long
			Get
				Return _transactionId
			End Get
			Set(value As Long)
				_transactionId = value
			End Set
		End Property

		Public Property PolledDate As Date
			Get
				Return _polledDate
			End Get
			Set(value As Date)
				_polledDate = value
			End Set
		End Property

		Public Property DatabaseName As String
			Get
				Return _databaseName
			End Get
			Set(value As String)
				_databaseName = value
			End Set
		End Property

		Public Property UserInfo As String
			Get
				Return _userInfo
			End Get
			Set(value As String)
				_userInfo = value
			End Set
		End Property

		''' <summary>
		''' Every DataSet constructor routes through here, so a new message starts uncompressed,
		''' with EntityId, PolledDate and TransactionId read from the data.
		''' </summary>
		Private Sub Initialise(ByVal ds As DataSet)
			UnCompressed = ds
			Compressed = Nothing
			IsCompressed = False
			SetProperties(ds)
		End Sub

		Public Sub New(ByVal ds As DataSet)
			MyBase.New()
			Initialise(ds)
		End Sub

		Public Sub New(ByVal ds As DataSet, ByVal POSType_Name As String, ByVal POSType_Id As Integer)
			MyBase.New()
			Initialise(ds)
			POSTypeName = POSType_Name
			POSTypeId = POSType_Id
		End Sub

		Public Sub New(ByVal ds As DataSet, ByVal POSType_Name As String, ByVal POSType_Id As Integer,
					   ByVal Database_Name As String)
			MyBase.New()
			Initialise(ds)
			POSTypeName = POSType_Name
			POSTypeId = POSType_Id
			DatabaseName = Database_Name
		End Sub

		''' <summary>
		''' The message is built uncompressed first and then optionally compressed, so SetProperties
		''' always reads the plain DataSet.
		''' </summary>
		Public Sub New(ByVal ds As DataSet, ByVal Compress As Boolean)
			Me.New(ds)
			If Compress Then
				Me.Compress()
			End If
		End Sub

		Public Sub Compress()
			' A second call does nothing; after compressing, the uncompressed reference is
			' dropped.
			If IsCompressed = False Then
				'Set XCompress Options
				Compressed = mod_RENVATEC_Compression.CompressDataSet(UnCompressed, CompressionFormat.BinaryFormatter, CompressionMethod.Deflated)
				UnCompressed = Nothing
				IsCompressed = True
			End If
		End Sub

		Public Sub Decompress()

			If IsCompressed Then
				UnCompressed = mod_RENVATEC_Compression.DecompressDataSet(Compressed, CompressionFormat.BinaryFormatter,
																	 False)
				Compressed = Nothing
				IsCompressed = False
			End If
		End Sub

		''' <summary>
		''' Unlike Decompress, this returns a decompressed result without changing IsCompressed or
		''' the stored bytes.
		''' </summary>
		Public Function GetTransaction() As System.Data.DataSet
			If IsCompressed Then
				Return mod_RENVATEC_Compression.DecompressDataSet(Compressed, CompressionFormat.BinaryFormatter, True)
			Else
				Return UnCompressed
			End If
		End Function

		''' <summary>
		''' Reads only the first row of the first table. Each value has its own Try, so a missing or
		''' unconvertible column leaves just that property at its default, and the outer Try covers
		''' a DataSet with no table or no row.
		''' </summary>
		Private Sub SetProperties(ByVal ds As DataSet)
			Try
				Dim dr As DataRow = ds.Tables(0).Rows(0)
				Try
					EntityId = MxDataUtility.TryGetValueFromRow(dr, "EntityId", 0)
				Catch firstcolumn As Exception
					' do nothing
				End Try
				Try
					PolledDate = CDate(dr.Item(MxDataUtility.PollDate))
				Catch firstcolumn As Exception
					' do nothing
				End Try

				Try
					TransactionId = MxDataUtility.TryGetValueFromRow(dr, "TransactionId", 0L)
				Catch firstcolumn As Exception
					' do nothing
				End Try
			Catch ex As Exception
				' do nothing
			End Try
		End Sub

		''' <summary>
		''' Excluded from XML serialization; rebuilt from the first table on each read, going
		''' through GetTransaction when the message is compressed.
		''' </summary>
		<System.Xml.Serialization.XmlIgnore()>
		Public ReadOnly Property DataSource As System.Collections.IList

			Get
				Return MessageUtility.ListFromTable(GetTransaction().Tables(0))
			End Get

		End Property

		''' <summary>
		''' TransformEntityId causes changes to the UserInfo, EntityId, and UnCompress properties
		''' </summary>
		Public Sub TransformEntityId(newEntityId As Integer) Implements IMxMessage.TransformEntityId

			' The original compression state is saved so it can be restored after the rows are
			' edited.
			Dim wasCompressed As Boolean = IsCompressed
			' This runs before EntityId is overwritten, so the old ID is still available to build
			' the appended text.
			UserInfo &= MessageUtility.TransformEntityInfo(EntityId, newEntityId)
			EntityId = newEntityId

			Decompress()

			' Rows are rewritten only when there is exactly one table and it has an EntityId
			' column; otherwise only UserInfo and EntityId change.
			If UnCompressed IsNot Nothing AndAlso UnCompressed.Tables.Count = 1 AndAlso
			   UnCompressed.Tables(0).Columns.Contains("EntityId") Then
				' ReadOnly is cleared so the assignments below are accepted even if the column was
				' marked read-only.
				UnCompressed.Tables(0).Columns("EntityId").ReadOnly = False
				For Each row In UnCompressed.Tables(0).Rows
					row("EntityId") = newEntityId
				Next
			End If

			If wasCompressed Then
				Compress()
			End If

		End Sub

	End Class 'mxPolledData_Message

End Namespace
