''' <summary>The tests' own rows in the site's PostgreSQL database; each test keeps to a store counter of its own.</summary>
Public Module Db

    ''' <summary>
    ''' Fixed local database, which the running site must also use for the tests to see its rows.
    ''' </summary>
    Private Const ConnectionString As String = "Host=127.0.0.1;Port=5432;Database=pharmacystore;Username=pharmacystore;Password=pharmacystore"

    Public Function NewCode() As String
        ' "T" followed by 9 hex digits of a new GUID gives a 10-character code. It is used for
        ' counters and supplier codes so that tests do not collide.
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 9)
    End Function

    ''' <summary>
    ''' The unnamed parameters bind to $1, $2 and so on in the order of Values. ExecuteScalar
    ''' returns the first column of the first row, or Nothing when the statement returns no rows, as
    ''' an UPDATE does.
    ''' </summary>
    Public Function Query(ByVal Sql As String, ParamArray Values As Object()) As Object
        Using _Connection As New NpgsqlConnection(ConnectionString)
            _Connection.Open()
            Using _Command As New NpgsqlCommand(Sql, _Connection)
                For Each _Value As Object In Values
                    _Command.Parameters.Add(New NpgsqlParameter With {.Value = _Value})
                Next
                Return _Command.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function AddSupplier(ByVal Name As String) As String
        Dim _Code As String = NewCode()
        Query("INSERT INTO SUPPLIER (SU_CODE, SUC_NAME) VALUES ($1, $2)", _Code, Name)
        Return _Code
    End Function

    ''' <summary>Adds an open order; returns its POC_SLNO.</summary>
    Public Function AddOrder(ByVal StoreCounter As String, ByVal PONo As String, ByVal PODDate As Date, ByVal SupplierCode As String,
                             Optional ByVal Amount As Decimal = 100, Optional ByVal GrnNos As Integer = 0, Optional ByVal Rejected As String = "N",
                             Optional ByVal Approver As String = "") As Integer
        ' RETURNING gives the new row's POC_SLNO. With the defaults (no GRNs, Rejected "N", an
        ' empty approver), the order shows an enabled Cancel box and no badge, as the 000401 case
        ' expects.
        Return CInt(Query("INSERT INTO PURCHASE_ORDER (ST_CODE, PO_NO, POD_DATE, SU_CODE, PON_AMOUNT, GRN_NOS, REJECTED, PO_APPR_USR) " &
                          "VALUES ($1, $2, $3, $4, $5, $6, $7, $8) RETURNING POC_SLNO", StoreCounter, PONo, PODDate, SupplierCode, Amount, GrnNos, Rejected, Approver))
    End Function

End Module
