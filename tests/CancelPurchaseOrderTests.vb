''' <summary>The page's jobs and the rules they rest on, through the running site (start.sh) and its database.</summary>
Public Class CancelPurchaseOrderTests

    ''' <summary>
    ''' xUnit creates a new class instance for each test, so each test gets its own cookies and
    ''' session, its own store counter and its own supplier.
    ''' </summary>
    Private ReadOnly _Site As New SiteClient
    Private ReadOnly _Counter As String = NewCode()
    ''' <summary>
    ''' The supplier's name includes the counter code, so it is unique to this test.
    ''' </summary>
    Private ReadOnly _Supplier As String = AddSupplier("Supplier " & _Counter)

    ''' <summary>
    ''' The same dd/MM/yyyy text that the page shows in its date fields and grid.
    ''' </summary>
    Private Shared Function Day(ByVal Value As Date) As String
        Return Value.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub SignInGate_SendsToSignIn_ThenOpensWithTheLastThreeMonths()
        Dim _Response As HttpResponseMessage = _Site.Get(SiteClient.Page)
        ' The client does not follow redirects, so the 302 sent when there is no session can be
        ' checked directly.
        Assert.Equal(HttpStatusCode.Found, _Response.StatusCode)
        Assert.Equal("/SignIn.aspx", _Response.Headers.Location.OriginalString)

        _Site.SignIn(_Counter)
        Assert.Equal(Day(Date.Today.AddMonths(-3)), _Site.Fields("txtFromDate"))
        Assert.Equal(Day(Date.Today), _Site.Fields("txtToDate"))
        ' Every list row has an input whose name ends in $hdnPONo, so the absence of that text
        ' means the list is empty.
        Assert.DoesNotContain("$hdnPONo", _Site.Response)
    End Sub

    <Fact>
    Public Sub Search_ListsTheOrder_WithItsAmountRoundedToTheHospitalDecimals()
        ' The apostrophe and ampersand in the supplier name test the HTML encoding, and the
        ' four-decimal amount tests rounding.
        AddOrder(_Counter, "000101", Date.Today.AddDays(-2), AddSupplier("D'Souza & Sons " & _Counter), 1234.5678D)
        _Site.SignIn(_Counter)
        ' HOSPITAL_PARAM is shared by every test. Finally restores it to 2 even if the postback
        ' fails. At 3 decimals, 1234.5678 is shown as 1,234.568.
        Query("UPDATE HOSPITAL_PARAM SET HP_DECIMALS = 3")
        Try
            _Site.PostBack("btnSearch")
        Finally
            Query("UPDATE HOSPITAL_PARAM SET HP_DECIMALS = 2")
        End Try
        Dim _Row As String = Regex.Replace(_Site.Row("000101"), "\s+", " ")
        Assert.Contains("> 1 </td>", _Row)
        Assert.Contains("> 000101 ", _Row)
        Assert.Contains("> " & Day(Date.Today.AddDays(-2)) & " </td>", _Row)
        ' The name must be encoded the same way in the title attribute and in the cell text: '
        ' becomes &#39; and & becomes &amp;.
        Assert.Contains("title='D&#39;Souza &amp; Sons " & _Counter & "'> D&#39;Souza &amp; Sons " & _Counter & " </td>", _Row)
        Assert.Contains("> 1,234.568 </td>", _Row)
    End Sub

    <Fact>
    Public Sub Search_ListsOnlyTheCounterOpenOrdersOfTheWholeDays()
        ' Lies exactly on the start of the default range (today minus three months, at midnight),
        ' so it is listed.
        AddOrder(_Counter, "000201", Date.Today.AddMonths(-3), _Supplier)
        ' 23:00 today is before the exclusive end (midnight after ToDate), so it is listed.
        AddOrder(_Counter, "000202", Date.Today.AddHours(23), _Supplier)
        ' One minute before the start of the range, so it is left out.
        AddOrder(_Counter, "000203", Date.Today.AddMonths(-3).AddMinutes(-1), _Supplier)
        ' Exactly at the exclusive end, so it is left out.
        AddOrder(_Counter, "000204", Date.Today.AddDays(1), _Supplier)
        ' Belongs to another counter. The two orders after it are cancelled and closed, so none of
        ' these three is listed.
        AddOrder(NewCode(), "000205", Date.Today, _Supplier)
        Query("UPDATE PURCHASE_ORDER SET PO_CANCEL = 'Y' WHERE POC_SLNO = $1", AddOrder(_Counter, "000206", Date.Today, _Supplier))
        Query("UPDATE PURCHASE_ORDER SET PO_CLOSE = 'Y' WHERE POC_SLNO = $1", AddOrder(_Counter, "000207", Date.Today, _Supplier))
        _Site.SignIn(_Counter)
        _Site.PostBack("btnSearch")
        ' Takes the order numbers from the rows' hidden inputs in page order, so the assertion
        ' below also checks the ordering by POD_DATE.
        Dim _Listed As String() = (From _Match As Match In Regex.Matches(_Site.Response, "\$hdnPONo""[^>]*value=""(\d+)""") Select _Match.Groups(1).Value).ToArray()
        Assert.Equal({"000201", "000202"}, _Listed)
    End Sub

    <Fact>
    Public Sub Search_FiltersByOrderNumberAndByThePickedSupplier()
        Dim _Name As String = "Pick " & _Counter
        Dim _Other As String = AddSupplier(_Name & " Two")
        AddOrder(_Counter, "000301", Date.Today, _Supplier)
        AddOrder(_Counter, "000302", Date.Today, _Other)
        _Site.SignIn(_Counter)

        _Site.PostBack("btnSearch", "txtDocNoSearch", "000301")
        Assert.NotEmpty(_Site.Row("000301"))
        Assert.Empty(_Site.Row("000302"))

        ' The lowercased term checks the case-insensitive prefix match. Only the second supplier's
        ' name starts with "pick " followed by this counter.
        Dim _Lookup As String = _Site.Get("/PharmacyStore/SupplierLookup.ashx?term=" & _Name.ToLower()).Content.ReadAsStringAsync().Result
        Assert.Equal("[{""code"":""" & _Other & """,""name"":""" & _Name & " Two""}]", _Lookup)
        ' The picked supplier is sent by its code in hdnSucode, and the order number filter is
        ' cleared.
        _Site.PostBack("btnSearch", "txtDocNoSearch", "", "txtSupplier", _Name & " Two", "hdnSucode", _Other)
        Assert.Empty(_Site.Row("000301"))
        Assert.NotEmpty(_Site.Row("000302"))
    End Sub

    <Fact>
    Public Sub Search_WarnsWhenNothingIsFound_AndLogsABadDate()
        _Site.SignIn(_Counter)
        Assert.Contains("ShowError('Warning','No data found in the current criteria')", _Site.PostBack("btnSearch"))

        Dim _Log As String = Path.Combine(AppContext.BaseDirectory, "../../../../src/App_Data/PharmacyStore.log")
        ' Only text appended after the log's earlier length is searched, so entries from earlier
        ' runs cannot satisfy the test.
        Dim _Before As Long = If(File.Exists(_Log), New FileInfo(_Log).Length, 0)
        ' 31 February is not a date, so the exact parse fails.
        _Site.PostBack("btnSearch", "txtFromDate", "31/02/2026")
        Assert.Contains("Invalid From Date", File.ReadAllText(_Log).Substring(CInt(_Before)))
    End Sub

    <Fact>
    Public Sub Search_DisablesCancelAndShowsTheBadge_OfPartlyReceivedAndApprovedOrders()
        AddOrder(_Counter, "000401", Date.Today, _Supplier)
        ' GRN_NOS above 0 means the order was partly received: its Cancel box is disabled and the
        ' P badge is shown. An approver without rejection gives a disabled box and the A badge. An
        ' approver with Rejected = "Y" leaves the box enabled with no badge.
        AddOrder(_Counter, "000402", Date.Today, _Supplier, GrnNos:=1)
        AddOrder(_Counter, "000403", Date.Today, _Supplier, Approver:="CHIEF")
        AddOrder(_Counter, "000404", Date.Today, _Supplier, Rejected:="Y", Approver:="CHIEF")
        _Site.SignIn(_Counter)
        _Site.PostBack("btnSearch")
        For Each _Case In {("000401", False, "none"), ("000402", True, "P"), ("000403", True, "A"), ("000404", False, "none")}
            Dim _Row As String = _Site.Row(_Case.Item1)
            Assert.Equal(_Case.Item2, Regex.IsMatch(_Row, "chkCancel""[^>]*disabled="))
            ' A badge's markup is present but hidden with display:none unless this case expects
            ' it.
            Assert.Equal(_Case.Item3 <> "P", _Row.Contains("style='display:none;' class=""LGShadow Cancel"""))
            Assert.Equal(_Case.Item3 <> "A", _Row.Contains("display:none;' class=""Approved"))
        Next
    End Sub

    <Fact>
    Public Sub Save_CancelsAndClosesTheTickedOrders_WhichLeaveTheList()
        Dim _Cancelled As Integer = AddOrder(_Counter, "000501", Date.Today, _Supplier)
        Dim _Closed As Integer = AddOrder(_Counter, "000502", Date.Today, _Supplier)
        AddOrder(_Counter, "000503", Date.Today, _Supplier)
        _Site.SignIn(_Counter)
        _Site.PostBack("btnSearch")
        ' A ticked checkbox posts "on". Each row's inputs are named with that row's prefix.
        Dim _Response As String = _Site.PostBack("btSave",
            _Site.RowName("000501") & "$chkCancel", "on", _Site.RowName("000501") & "$txtRemarks", "Ordered twice",
            _Site.RowName("000502") & "$chkClose", "on", _Site.RowName("000502") & "$txtRemarks", "Enough received")

        Assert.Contains("ShowError('Info','Data Saved Successfully')", _Response)
        ' concat writes NULL as an empty string, so "Y||" means PO_CANCEL is 'Y' and PO_CLOSE is
        ' NULL. TESTER is the user code that SignIn posts.
        Assert.Equal("Y||Ordered twice|TESTER", CStr(Query("SELECT concat(PO_CANCEL, '|', PO_CLOSE, '|', PO_REASON, '|', PO_CANCEL_USR) FROM PURCHASE_ORDER WHERE POC_SLNO = $1", _Cancelled)))
        Assert.Equal("|Y|Enough received|TESTER", CStr(Query("SELECT concat(PO_CANCEL, '|', PO_CLOSE, '|', PO_REASON, '|', PO_CANCEL_USR) FROM PURCHASE_ORDER WHERE POC_SLNO = $1", _Closed)))
        Assert.Empty(_Site.Row("000501"))
        Assert.Empty(_Site.Row("000502"))
        Assert.NotEmpty(_Site.Row("000503"))
    End Sub

    <Fact>
    Public Sub Save_ReportsEachError()
        Dim _Order As Integer = AddOrder(_Counter, "000601", Date.Today, _Supplier)
        _Site.SignIn(_Counter)
        ' Saving before any search, with no rows listed, gives this warning first.
        Assert.Contains("ShowError('Warning','Please select purchase orders')", _Site.PostBack("btSave"))

        _Site.PostBack("btnSearch")
        Dim _Name As String = _Site.RowName("000601")
        ' A reason without a ticked box, and then a ticked box with an empty reason, each give
        ' their own warning.
        Assert.Contains("ShowError('Warning','Please select Cancel/Close checkbox')", _Site.PostBack("btSave", _Name & "$txtRemarks", "Reason"))
        Assert.Contains("ShowError('Warning','Please enter a valid reason')", _Site.PostBack("btSave", _Name & "$chkClose", "on", _Name & "$txtRemarks", ""))

        ' Cancelling the order behind the page makes the save's UPDATE match no row. The BLL then
        ' returns False, and the page shows its general error.
        Query("UPDATE PURCHASE_ORDER SET PO_CANCEL = 'Y' WHERE POC_SLNO = $1", _Order)
        Assert.Contains("ShowError('Warning','There is an Error')", _Site.PostBack("btSave", _Name & "$chkClose", "on", _Name & "$txtRemarks", "Reason"))
    End Sub

    <Fact>
    Public Sub Clear_ResetsTheCriteriaAndEmptiesTheList()
        AddOrder(_Counter, "000701", Date.Today, _Supplier)
        _Site.SignIn(_Counter)
        ' Every criterion is set, so the reset below has something to clear in each field.
        _Site.PostBack("btnSearch", "txtFromDate", "01/01/2020", "txtDocNoSearch", "000701", "txtSupplier", "Supplier " & _Counter, "hdnSucode", _Supplier)
        Assert.NotEmpty(_Site.Row("000701"))

        _Site.PostBack("btnClear")
        Assert.Equal(Day(Date.Today.AddMonths(-3)), _Site.Fields("txtFromDate"))
        Assert.Equal(Day(Date.Today), _Site.Fields("txtToDate"))
        ' The joined text is "" only when all three fields are empty.
        Assert.Equal("", _Site.Fields("txtDocNoSearch") & _Site.Fields("txtSupplier") & _Site.Fields("hdnSucode"))
        Assert.DoesNotContain("$hdnPONo", _Site.Response)
    End Sub

    <Fact>
    Public Sub Close_AsksTheParentToDestroyTheDialog()
        _Site.SignIn(_Counter)
        ' The page runs this in its parent, the Home.aspx frame, so that the dialog holding it is
        ' destroyed after a 3000 ms delay.
        Assert.Contains("window.parent.$('#CallingPageDiv').delay(3000).dialog('destroy');", _Site.PostBack("btnClose"))
    End Sub

End Class
