Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Data access for the Cancel Purchase Order page. Each call opens its own PostgreSQL
    ''' connection, and the listings share Fill.
    ''' </summary>
    Public Class PharmacyStoreBLL

        ''' <summary>
        ''' Read once, when the instance is created, from the "PharmacyStore" entry of the
        ''' configuration.
        ''' </summary>
        Private ReadOnly _ConnectionString As String = ConfigurationManager.ConnectionStrings("PharmacyStore").ConnectionString

        ''' <summary>The store counter's open purchase orders dated FromDate to ToDate, both whole days; Condition is appended as given.</summary>
        Public Function GetPurchaseOrderCancelList(ByVal StoreCounter As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal Condition As String) As DataTable
            ' Condition is raw SQL placed just before ORDER BY. It must start with its own AND and
            ' end with a space; an empty Condition still works because the fixed text before it
            ' ends in a space.
            Dim _Command As New NpgsqlCommand("SELECT POC_SLNO, PO_NO, POD_DATE, SUC_NAME, PON_AMOUNT, GRN_NOS, REJECTED, PO_APPR_USR " &
                "FROM PURCHASE_ORDER INNER JOIN SUPPLIER ON SUPPLIER.SU_CODE = PURCHASE_ORDER.SU_CODE " &
                "WHERE ST_CODE = @StoreCounter AND POD_DATE >= @FromDate AND POD_DATE < @ToDate AND PO_CANCEL IS NULL AND PO_CLOSE IS NULL " &
                Condition & "ORDER BY POD_DATE, PO_NO")
            _Command.Parameters.AddWithValue("StoreCounter", StoreCounter)
            _Command.Parameters.AddWithValue("FromDate", FromDate.Date)
            ' The range is half-open, from FromDate at midnight up to the midnight after ToDate.
            ' With ToDate set to today, an order at 23:00 today is listed but one at midnight
            ' tomorrow is not.
            _Command.Parameters.AddWithValue("ToDate", ToDate.Date.AddDays(1))
            Return Fill(_Command)
        End Function

        ''' <summary>Suppliers whose name starts with Prefix, for the page's supplier picker.</summary>
        Public Function GetSupplierList(ByVal Prefix As String) As DataTable
            ' Lowering both sides makes the prefix match case-insensitive. At most 20 names come
            ' back, in alphabetical order.
            Dim _Command As New NpgsqlCommand("SELECT SU_CODE, SUC_NAME FROM SUPPLIER WHERE starts_with(lower(SUC_NAME), lower(@Prefix)) ORDER BY SUC_NAME LIMIT 20")
            ' A missing prefix becomes "", which every name starts with, so the first 20 suppliers
            ' are returned.
            _Command.Parameters.AddWithValue("Prefix", If(Prefix, ""))
            Return Fill(_Command)
        End Function

        ''' <summary>Marks every order of the list cancelled or closed in one transaction: True when all are saved, else False.</summary>
        Public Function SavePurchaseOrderCancel(ByVal POList As List(Of PurchaseOrderMasterDTO)) As Object
            ' Any failure, whether connecting, updating or the not-open check below, is logged and
            ' reported as False instead of being thrown.
            Try
                Using _Connection As New NpgsqlConnection(_ConnectionString)
                    _Connection.Open()
                    Using _Transaction As NpgsqlTransaction = _Connection.BeginTransaction()
                        For Each _PO As PurchaseOrderMasterDTO In POList
                            Dim _Command As New NpgsqlCommand("UPDATE PURCHASE_ORDER SET PO_CANCEL = @Cancel, PO_CLOSE = @Close, PO_REASON = @Reason, " &
                                "PO_CANCEL_USR = @User, PO_CANCEL_DATE = now() " &
                                "WHERE POC_SLNO = @SlNo AND PO_NO = @PONo AND PO_CANCEL IS NULL AND PO_CLOSE IS NULL", _Connection, _Transaction)
                            ' A flag that is Nothing is stored as NULL, so only the flag that was
                            ' set is written.
                            _Command.Parameters.AddWithValue("Cancel", If(_PO.CANCEL, DBNull.Value))
                            _Command.Parameters.AddWithValue("Close", If(_PO.CLOSE, DBNull.Value))
                            _Command.Parameters.AddWithValue("Reason", _PO.Reason)
                            _Command.Parameters.AddWithValue("User", _PO.US_CODE)
                            _Command.Parameters.AddWithValue("SlNo", _PO.POCSLNO)
                            _Command.Parameters.AddWithValue("PONo", _PO.PONO)
                            ' The WHERE clause only matches a row that is still open. If an order
                            ' in the list was already cancelled or closed, or does not exist, the
                            ' throw skips Commit, and disposing the transaction rolls back every
                            ' update made earlier in the same list.
                            If _Command.ExecuteNonQuery() <> 1 Then
                                Throw New Exception("Purchase order " & _PO.PONO & " is not open")
                            End If
                        Next
                        _Transaction.Commit()
                    End Using
                End Using
                ' Returned as an Object holding a Boolean.
                Return True
            Catch ex1 As Exception
                Dim _GenFun As New GenFunction
                ' The log entry starts with this method's name, found by reflection.
                _GenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex1.Message, ex1, "", "")
                Return False
            End Try
        End Function

        ''' <summary>The number of decimals that amounts are shown with.</summary>
        Public Function GetHospitalParam() As Integer
            Using _Connection As New NpgsqlConnection(_ConnectionString)
                _Connection.Open()
                ' ExecuteScalar reads the first column of the first row of HOSPITAL_PARAM.
                Return CInt(New NpgsqlCommand("SELECT HP_DECIMALS FROM HOSPITAL_PARAM", _Connection).ExecuteScalar())
            End Using
        End Function

        ''' <summary>
        ''' The data adapter opens the command's fresh connection for the fill and closes it again;
        ''' the Using block then disposes it.
        ''' </summary>
        Private Function Fill(ByVal _Command As NpgsqlCommand) As DataTable
            Dim _DataTable As New DataTable
            Using _Connection As New NpgsqlConnection(_ConnectionString)
                _Command.Connection = _Connection
                Using _Adapter As New NpgsqlDataAdapter(_Command)
                    _Adapter.Fill(_DataTable)
                End Using
            End Using
            Return _DataTable
        End Function

    End Class
End Namespace
