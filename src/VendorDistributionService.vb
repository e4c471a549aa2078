' Static service layer over VendorDistributionData for vendor distribution formats, types,
' methods, vendor details and vendor entity details. Each method makes one data-layer call and
' either builds a business object from the first reader row, returns a DataSet or DataRow after a
' validity check, or passes back a row count. Every method wraps its call in the same Try block,
' which hands any exception to the Enterprise Library "Service Policy" and rethrows only when that
' policy asks for it. When the policy does not ask for a rethrow, the exception is swallowed and
' the method returns its starting value: Nothing for objects, rows and DataSets, -1 for row counts
' and 0 for the EDI reference number. The class keeps no state between calls, so methods can be
' called in any order.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>
''' All members are Shared; callers use the class name directly and never create an instance.
''' </summary>
Public Class VendorDistributionService
#Region " Vendor Distribution Format "

  ''' <summary>
  ''' Hands the open reader to the VendorDistributionFormatList constructor, which has to finish
  ''' reading it before the Using block disposes it.
  ''' </summary>
  Public Shared Function GetVendorDistributionFormatList_ByTransactionSupplyOrderID(ByVal transactionSupplyOrderID As Long) As VendorDistributionFormatList
    Dim vendorDistributionFormatList As VendorDistributionFormatList = Nothing
    Try
      Using dr As IDataReader = VendorDistributionData.qryMMSVendorDistributionFormat_ListMoreByTransactionSupplyOrderID_Reader(transactionSupplyOrderID, Nothing)
        vendorDistributionFormatList = New VendorDistributionFormatList(dr)
      End Using
    Catch ex As Exception
      ' HandleException returns True when the policy's post-handling action calls for a rethrow,
      ' and Throw with no operand keeps the original stack trace; on False, execution falls
      ' through to the Return with the list still Nothing.
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return vendorDistributionFormatList
  End Function
  ''' <summary>
  ''' Returns a VendorDistributionFormat built from the first row for the given ID, or Nothing when
  ''' the query returns no row or an exception is swallowed.
  ''' </summary>
  Public Shared Function GetVendorDistributionFormat(ByVal vendorDistributionFormatID As Long) As VendorDistributionFormat
    Dim vendorDistributionFormat As VendorDistributionFormat = Nothing
    Try
      Using dr As IDataReader = VendorDistributionData.qryMMSVendorDistributionFormat_ListByVendorDistributionFormatID_Reader(vendorDistributionFormatID, Nothing)
        ' Only one Read is made, so any rows after the first are ignored and an empty result
        ' leaves vendorDistributionFormat as Nothing.
        If dr.Read Then
          vendorDistributionFormat = New VendorDistributionFormat(dr)
        End If
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return vendorDistributionFormat
  End Function
  ''' <summary>
  ''' Calls code to return a DataSet of all 
  ''' tbVendorDistributionFormat rows with a 
  ''' specific TransactionSupplyOrderID.
  ''' </summary>
  Public Shared Function ListMoreByTransactionSupplyOrderID(ByVal transactionSupplyOrderID As Long) As DataSet
    ' Starts as Nothing, so if the policy swallows an exception, the DataSetValid check below
    ' receives Nothing.
    Dim ds As DataSet = Nothing
    Try
      ds = VendorDistributionData.qryMMSVendorDistributionFormat_ListMoreByTransactionSupplyOrderID(transactionSupplyOrderID, _
                                                                                                    "tbVendorDistributionFormat", Nothing, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try

    ' A DataSet that fails DataSetValid is never handed out; the caller gets Nothing, so callers
    ' must test for Nothing rather than only for an empty table.
    If ServicesUtility.DataSetValid(ds) Then
      Return ds
    Else
      'do not return an unvalid dataset
      Return Nothing
    End If

  End Function
  ''' <summary>
  ''' Calls code to return a DataSet of all 
  ''' tbVendorDistributionFormat rows with a 
  ''' specific VendorDistributionMethodID.
  ''' </summary>
  Public Shared Function ListByVendorDistributionMethodID(ByVal vendorDistributionMethodID As Long) As DataSet
    ' Same pattern as ListMoreByTransactionSupplyOrderID, filtered by distribution method instead
    ' of supply order.
    Dim ds As DataSet = Nothing
    Try
      ds = VendorDistributionData.qryMMSVendorDistributionFormat_ListByVendorDistributionMethodID(vendorDistributionMethodID, _
                                                                                                  "tbVendorDistributionFormat", Nothing, Nothing, 0, False)

    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try

    If ServicesUtility.DataSetValid(ds) Then
      Return ds
    Else
      'do not return an unvalid dataset
      Return Nothing
    End If

  End Function
  ''' <summary>
  ''' DataSet counterpart of GetVendorDistributionFormat: the same ID lookup, returned as a
  ''' validated DataSet instead of a typed object.
  ''' </summary>
  Public Shared Function ListByVendorDistributionFormatID(ByVal vendorDistributionFormatID As Long) As DataSet
    Dim ds As DataSet = Nothing
    Try
      ds = VendorDistributionData.qryMMSVendorDistributionFormat_ListByVendorDistributionFormatID(vendorDistributionFormatID, _
                                                                                                  "tbVendorDistributionFormat", Nothing, Nothing, 0, False)

    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try

    If ServicesUtility.DataSetValid(ds) Then
      Return ds
    Else
      'do not return an unvalid dataset
      Return Nothing
    End If

  End Function
  ''' <summary>
  ''' Inserts a specific Vendor Distribution Format with parameters.
  ''' </summary>
  Public Shared Sub Insert(ByVal vendorDistributionFormatID As Long, ByVal phase As Integer, ByVal name As String, ByVal XSLTstring As String, ByVal active As Boolean)
    ' The format ID comes from the caller and is passed through unchecked. Because this is a Sub,
    ' a swallowed exception leaves the caller with no sign that the insert failed.
    Try
      VendorDistributionData.qryMMSVendorDistributionFormat_Insert(vendorDistributionFormatID, phase, name, XSLTstring, active, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
  End Sub
  ''' <summary>
  '' Updates the script part of a specific Vendor Distribution Format with parameters.
  ''' </summary>     
  Public Shared Sub UpdateScript(ByVal vendorDistributionFormatID As Long, ByVal XSLTscript As String)
    Try
      ' Only the ID and the XSLT text reach the data call, and the phase, name and active flag are
      ' not passed, so this is the way to change the script alone.
      VendorDistributionData.qryMMSVendorDistributionFormat_UpdateText(vendorDistributionFormatID, XSLTscript, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
  End Sub
  ''' <summary>
  '' Updates the phase part of a specific Vendor Distribution Format with parameters.
  ''' </summary>        
  Public Shared Sub UpdatePhase(ByVal vendorDistributionFormatID As Long, ByVal phase As Integer)
    Try
      ' Like UpdateScript, sends only the ID and the new phase, and a swallowed exception goes
      ' unreported to the caller.
      VendorDistributionData.qryMMSVendorDistributionFormat_UpdatePhase(vendorDistributionFormatID, phase, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
  End Sub
  ''' <summary>
  ''' Deactivates the specific Vendor Distribution Format.
  ''' </summary>
  Public Shared Function DeactivateVendorDistributionFormat(ByVal vendorDistributionFormatID As Long) As Integer
    ' The -1 survives only when the policy swallows an exception, so a caller can tell "no count
    ' obtained" apart from 0 rows deactivated.
    Dim rowCount As Integer = -1
    Try
      rowCount = VendorDistributionData.qryMMSVendorDistributionFormat_DeActivateByVendorDistributionFormatID(vendorDistributionFormatID, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    ' Returns the data layer's count unchanged; for example, 1 when one row was deactivated.
    Return rowCount
  End Function

#End Region

#Region " Vendor Distribution Type "

  Public Shared Function GetVendorDistributionType(ByVal vendorDistributionTypeID As Long) As VendorDistributionType
    Dim vendorDistributionType As VendorDistributionType = Nothing
    Try
      ' Reader lookup by type ID; the Using block disposes the reader even when the constructor
      ' throws.
      Using dr As IDataReader = VendorDistributionData.qryMMSVendorDistributionType_Select_Reader(vendorDistributionTypeID, Nothing)
        ' Only the first row is used; no row gives Nothing.
        If dr.Read Then
          vendorDistributionType = New VendorDistributionType(dr, True)
        End If
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return vendorDistributionType
  End Function

#End Region

#Region " Vendor Distribution Method "

  ''' <summary>
  ''' Returns only the first DataRow of the first table; for example, if the query yields two
  ''' methods for the vendor and type, the caller sees only the one the query orders first.
  ''' </summary>
  Public Shared Function ListByVendorType(ByVal vendorID As Long, ByVal vendorDistributionType As Long) As DataRow
    Dim ds As DataSet = Nothing
    Dim dr As DataRow
    Try
      ds = VendorDistributionData.qryMMSVendorDistributionMethod_ListByVendorIDByType(vendorID, vendorDistributionType, "table0", Nothing, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    'All Good
    If ServicesUtility.DataSetHasRows(ds) Then
      ' Rows(0) is read only after DataSetHasRows passes. The returned row stays attached to its
      ' DataSet, so its table can still be reached through it.
      dr = ds.Tables(0).Rows(0)
    Else
      ' Also the result when an exception was swallowed, because ds is then still Nothing.
      dr = Nothing
    End If
    Return dr
  End Function

  ''' <summary>
  ''' Reader-based counterpart of ListByVendorType with the same arguments; it returns a typed
  ''' VendorDistributionMethod from the first row, or Nothing.
  ''' </summary>
  Public Shared Function GetVendorDistributionMethod(ByVal vendorID As Long, ByVal vendorDistributionType As Long) As VendorDistributionMethod
    Dim vendorDistributionMethod As VendorDistributionMethod = Nothing
    Try
      Using dr As IDataReader = VendorDistributionData.qryMMSVendorDistributionMethod_ListByVendorIDByType_Reader(vendorID, vendorDistributionType, Nothing)
        If dr.Read Then
          vendorDistributionMethod = New VendorDistributionMethod(dr)
        End If
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return vendorDistributionMethod
  End Function

  ''' <summary>
  ''' Takes the distribution type as Integer, although the lookup methods take Long, and has no EDI
  ''' parameters; of the methods here, only UpdateVendorDistributionMethod passes the four EDI
  ''' values.
  ''' </summary>
  Public Shared Function InsertVendorDistributionMethod(ByVal vendorID As Long, _
                                                        ByVal vendorDistributionType As Integer, _
                                                        ByVal address As String, _
                                                        ByVal loginUsername As String, _
                                                        ByVal loginPassword As String, _
                                                        ByVal fileName As String, _
                                                        ByVal port As Integer, _
                                                        ByVal active As Boolean) As Integer
    Dim rowCount As Integer = -1
    Try
      ' Credentials, file name and port are passed through exactly as received; this method does
      ' no validation or transformation.
      rowCount = VendorDistributionData.qryMMSVendorDistributionMethod_Insert(vendorID, vendorDistributionType, address, loginUsername, _
                                                                                loginPassword, fileName, port, active, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return rowCount
  End Function
  ''' <summary>
  ''' Every column is supplied on each call, so a caller changing one field must first load the
  ''' current values, for example through GetVendorDistributionMethod, and send them all back.
  ''' </summary>
  Public Shared Function UpdateVendorDistributionMethod(ByVal vendorDistributionMethodID As Long, _
                                                        ByVal vendorID As Long, _
                                                        ByVal vendorDistributionType As Integer, _
                                                        ByVal address As String, _
                                                        ByVal loginUsername As String, _
                                                        ByVal loginPassword As String, _
                                                        ByVal fileName As String, _
                                                        ByVal port As Integer, _
                                                        ByVal active As Boolean, _
                                                        ByVal ediMapping As Short, _
                                                        ByVal ediItemTypeCode As Byte, _
                                                        ByVal ediAcknowledgementRequired As Boolean, _
                                                        ByVal ediIncludePRI As Boolean) As Integer
    Dim rowCount As Integer = -1
    Try
      rowCount = VendorDistributionData.qryMMSVendorDistributionMethod_Update(vendorDistributionMethodID, vendorID, vendorDistributionType, address, loginUsername, _
                                                                               loginPassword, fileName, port, active, _
                                                                              ediMapping, ediItemTypeCode, ediAcknowledgementRequired, ediIncludePRI, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return rowCount
  End Function
  ''' <summary>
  ''' Returns the value the data call leaves in ediMessageReferenceNo. It starts at 0, so 0 comes
  ''' back if the call assigns nothing or the policy swallows an exception.
  ''' </summary>
  Public Shared Function UpdateAndGetNextEdiMessageReferenceNo(ByVal vendorDistributionMethodID As Long) As Long
    Dim ediMessageReferenceNo As Long
    Try
      ' Both the update and the read are made through this single data call rather than two
      ' separate calls from this class.
      VendorDistributionData.qryMMSVendorDistributionMethod_UpdateAndGetNextEdiMessageReferenceNo(vendorDistributionMethodID, ediMessageReferenceNo)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return ediMessageReferenceNo
  End Function


#End Region


#Region " tbVendorDetail Methods "

  ''' <summary>
  ''' Insert a specific Vendor detail. 
  ''' </summary>    
  Public Shared Function InsertVendorDetail(ByVal vendorID As Long, ByVal globalCustomerID As Integer, ByVal globalDepartmentID As Integer, _
                                            ByVal inUse As Integer, ByVal active As Boolean) As Integer
    ' -1 stays only when an exception is swallowed; otherwise the data layer's count is returned.
    Dim rowCount As Integer = -1
    Try
      rowCount = VendorDistributionData.qryMMSVendorDetail_Insert(vendorID, globalCustomerID, globalDepartmentID, inUse, active, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return rowCount
  End Function
  ''' <summary>
  ''' Updates a specific Vendor detail. 
  ''' </summary>                    
  Public Shared Function UpdateVendorDetail(ByVal vendorDetailID As Long, ByVal vendorID As Long, ByVal globalCustomerID As Integer, ByVal globalDepartmentID As Integer, _
                                            ByVal inUse As Integer, ByVal active As Boolean) As Integer
    Dim rowCount As Integer = -1
    Try
      ' Sends every column for the row identified by vendorDetailID, so omitted values cannot be
      ' left unchanged through this method.
      rowCount = VendorDistributionData.qryMMSVendorDetail_Update(vendorDetailID, vendorID, globalCustomerID, globalDepartmentID, inUse, active, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return rowCount
  End Function
  ''' <summary>
  ''' Looks up one vendor detail by its own ID, builds it from the first row only, and returns
  ''' Nothing when there is no row.
  ''' </summary>
  Public Shared Function GetVendorDetail_ByVendorDetailID(ByVal vendorDetailID As Long) As VendorDetail
    Dim vd As VendorDetail = Nothing
    Try
      Using dr As IDataReader = VendorDistributionData.qryMMSVendorDetail_ListByVendorDetailID_Reader(vendorDetailID, Nothing)
        If dr.Read Then
          vd = New VendorDetail(dr, True)
        End If
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return vd
  End Function
  ''' <summary>
  ''' Same as GetVendorDetail_ByVendorDetailID but keyed by vendor; if the query returns several
  ''' rows for a vendor, only the first is used.
  ''' </summary>
  Public Shared Function GetVendorDetail_ByVendorID(ByVal vendorID As Long) As VendorDetail
    Dim vd As VendorDetail = Nothing
    Try
      Using dr As IDataReader = VendorDistributionData.qryMMSVendorDetail_ListByVendorID_Reader(vendorID, Nothing)
        If dr.Read Then
          vd = New VendorDetail(dr, True)
        End If
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return vd
  End Function
#End Region

#Region " tbVendorEntityDetail "
  ''' <summary>
  ''' Full-row update like UpdateVendorDetail: every column is sent, and the result is the data
  ''' layer's count, or -1 after a swallowed exception.
  ''' </summary>
  Public Shared Function UpdateVendorEntityDetail(ByVal vendorEntityDetailID As Long, _
                                                  ByVal vendorID As Long, _
                                                  ByVal entityID As Long, _
                                                  ByVal territory As String, _
                                                  ByVal localID As Integer, _
                                                  ByVal distributionType As Integer, _
                                                  ByVal active As Boolean) As Integer
    Dim rowCount As Integer = -1
    Try
      rowCount = VendorDistributionData.qryMMSVendorEntityDetail_Update(vendorEntityDetailID, vendorID, entityID, territory, localID _
                                                        , distributionType, active, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return rowCount
  End Function

  ''' <summary>
  ''' Single-row reader lookup that returns Nothing when no row matches or an exception is
  ''' swallowed; rows after the first are ignored.
  ''' </summary>
  Public Shared Function GetVendorEntityDetail(ByVal vendorEntityDetailID As Long) As VendorEntityDetail
    Dim vd As VendorEntityDetail = Nothing
    Try
      Using dr As IDataReader = VendorDistributionData.qryMMSVendorEntityDetail_ListByVendorEntityDetailID_Reader(vendorEntityDetailID, Nothing)
        If dr.Read Then
          vd = New VendorEntityDetail(dr, True)
        End If
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        'just throw an exception back to the caller.
        Throw
      End If
    End Try
    Return vd
  End Function

#End Region

End Class
