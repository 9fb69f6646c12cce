Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Globalization
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Public Class PharmacyStore_CancelPurchaseOrder
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress
    Protected WithEvents DivNoContent As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents txtFromDate As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtToDate As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtDocNoSearch As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSupplier As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hdnSucode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnSearch As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnClear As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents rptPurchaseList As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents divRpt As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents SpnVip As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents Span5 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents btSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnClose As Global.System.Web.UI.WebControls.Button
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' One GenFunction instance per request serves every handler here for the session check, script
    ''' injection, date parsing and logging.
    ''' </summary>
    Dim _GenFun As New GenFunction

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The session check runs on every request, postbacks included, before any control is
        ' touched.
        _GenFun.CheckSession()
        divRpt.Visible = True
        btSave.Visible = True
        ' Defaults are set only on the first load so dates the user has typed survive postbacks.
        ' For example, a load on 15/06 fills From with 15/03 and To with 15/06.
        If Not IsPostBack Then
            txtToDate.Value = DateTime.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            txtFromDate.Value = DateTime.Now.AddMonths(-3).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        End If
        ' The list area's height is recomputed from the window, footer and title heights because
        ' each postback re-renders the page.
        _GenFun.RunScript(Me, " $('#DivView').css('height', $(window).height() - ($('#divFooterTools').height() + $('.TitleDisplay').height()));", True)
    End Sub

    ''' <summary>
    ''' Both dates must parse as dd/MM/yyyy or an exception is raised, which the Catch below turns
    ''' into a warning. The optional filters are then appended as text, and the result is bound for
    ''' the store counter held in session.
    ''' </summary>
    Sub FillRepeater()
        Dim _PharmBLL As New PharmacyStoreBLL
        Dim FrmDate As Date
        Dim ToDate As Date
        Dim _DataTable As New DataTable
        Dim _Condition As String = ""

        Try
            If Not _GenFun.ConvertToDate(txtFromDate.Value.Trim, FrmDate, "dd/MM/yyyy") Then
                Throw New Exception("Invalid From Date")
            End If
            If Not _GenFun.ConvertToDate(txtToDate.Value.Trim, ToDate, "dd/MM/yyyy") Then
                Throw New Exception("Invalid To Date")
            End If
            ' Each fragment starts with "and" so it can follow the BLL's own condition, and single
            ' quotes are doubled. For example, O'1 becomes and PO_NO='O''1'.
            If txtDocNoSearch.Value <> "" Then
                _Condition = "and PO_NO='" + txtDocNoSearch.Value.Trim.Replace("'", "''") + "' "
            End If
            ' The supplier filter uses only the hidden code, never txtSupplier's text, so a
            ' supplier name typed without setting hdnSucode filters nothing.
            If String.IsNullOrEmpty(Trim(hdnSucode.Value)) = False Then
                _Condition &= "and SUPPLIER.SU_CODE='" + Trim(hdnSucode.Value).Replace("'", "''") + "' "
            End If

            ' Session("StoreCounter") is passed untyped, so the list is always scoped to whatever
            ' counter the session holds.
            _DataTable = _PharmBLL.GetPurchaseOrderCancelList(Session("StoreCounter"), FrmDate, ToDate, _Condition)

            If Not IsNothing(_DataTable) And _DataTable.Rows.Count > 0 Then
                rptPurchaseList.DataSource = _DataTable
                rptPurchaseList.DataBind()
                _GenFun.RunScript(Me, " $('#DivView').css('height', $(window).height() - ($('#divFooterTools').height() + $('.TitleDisplay').height()));", True)
            Else
                rptPurchaseList.DataSource = Nothing
                rptPurchaseList.DataBind()
                _GenFun.RunScript(Me, "ShowError('Warning','No data found in the current criteria'); $('#DivView').css('height', $(window).height() - ($('#divFooterTools').height() + $('.TitleDisplay').height()));", True)
            End If

        Catch ex1 As Exception
            _GenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex1.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl & "", ex1, "", "")
            ' The exception message is JavaScript-encoded before it is placed inside the quoted
            ' ShowError argument.
            _GenFun.RunScript(Me, "ShowError('Warning','" & HttpUtility.JavaScriptStringEncode(ex1.Message) & "')", False)
        End Try
    End Sub

    ''' <summary>
    ''' Two passes over the rows. The first only learns whether any row has Cancel or Close ticked.
    ''' The second builds one DTO per ticked row, and any ticked row with empty remarks aborts the
    ''' whole save, so nothing is sent.
    ''' </summary>
    Protected Sub btSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSave.Click
        Dim _POMasterList As New List(Of PurchaseOrderMasterDTO)
        Dim _POMaster As PurchaseOrderMasterDTO
        Dim _ret As Object
        Dim i As Integer
        Dim _Valid As Boolean = False
        Try
            If rptPurchaseList.Items.Count > 0 Then

                With rptPurchaseList
                    For i = 0 To rptPurchaseList.Items.Count - 1
                        If CType(.Items(i).FindControl("chkCancel"), HtmlInputCheckBox).Checked = True Or CType(.Items(i).FindControl("chkClose"), HtmlInputCheckBox).Checked = True Then
                            _Valid = True
                            Exit For
                        End If
                    Next
                End With

                With rptPurchaseList
                    For i = 0 To rptPurchaseList.Items.Count - 1
                        ' When nothing is ticked, the very first iteration shows the prompt and
                        ' leaves, so the save call is never reached.
                        If _Valid = True Then
                            If CType(.Items(i).FindControl("chkCancel"), HtmlInputCheckBox).Checked = True Or CType(.Items(i).FindControl("chkClose"), HtmlInputCheckBox).Checked = True Then
                                If CType(.Items(i).FindControl("txtRemarks"), HtmlInputText).Value = "" Then
                                    _GenFun.RunScript(Me, "ShowError('Warning','Please enter a valid reason')", False)
                                    _GenFun.RunScript(Me, "SetDatatable();", True)
                                    Exit Sub
                                Else
                                    _POMaster = New PurchaseOrderMasterDTO
                                    ' Quotes are removed from the reason rather than doubled, so
                                    ' don't is stored as dont.
                                    _POMaster.Reason = CType(.Items(i).FindControl("txtRemarks"), HtmlInputText).Value.Replace("'", "")
                                    _POMaster.US_CODE = Session("UserCode")
                                    _POMaster.POCSLNO = CType(.Items(i).FindControl("hdnPOcSlNo"), HtmlInputHidden).Value
                                    ' If both boxes are ticked Cancel wins, so each DTO carries
                                    ' exactly one of CANCEL or CLOSE as "Y".
                                    If CType(.Items(i).FindControl("chkCancel"), HtmlInputCheckBox).Checked = True Then
                                        _POMaster.CANCEL = "Y"
                                        _POMaster.CLOSE = Nothing
                                    Else
                                        _POMaster.CLOSE = "Y"
                                        _POMaster.CANCEL = Nothing
                                    End If
                                    ' The date, order number and serial are read back from hidden
                                    ' fields rendered into each row, so they reflect what was
                                    ' bound at search time.
                                    _POMaster.PODDATE = CType(.Items(i).FindControl("hidPodDate"), HtmlInputHidden).Value
                                    _POMaster.PONO = CType(.Items(i).FindControl("hdnPONo"), HtmlInputHidden).Value
                                    _POMasterList.Add(_POMaster)
                                End If
                            End If
                        Else
                            _GenFun.RunScript(Me, "ShowError('Warning','Please select Cancel/Close checkbox')", False)
                            Exit Sub
                        End If
                    Next
                End With

                ' All selected rows go to the BLL in a single call. Only a Boolean result is acted
                ' on; any other result type shows no message.
                _ret = New PharmacyStoreBLL().SavePurchaseOrderCancel(_POMasterList)

                If TypeOf (_ret) Is Boolean Then
                    If CBool(_ret) = True Then
                        _GenFun.RunScript(Me, "ShowError('Info','Data Saved Successfully')", False)
                        ' On success the list is reloaded with the current filters so processed
                        ' orders show their new state.
                        FillRepeater()
                    Else
                        _GenFun.RunScript(Me, "ShowError('Warning','There is an Error')", False)
                    End If
                End If
            Else
                _GenFun.RunScript(Me, "ShowError('Warning','Please select purchase orders')", False)
            End If
        Catch ex1 As Exception
            _GenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex1.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl & "", ex1, "", "")
            _GenFun.RunScript(Me, "ShowError('Warning','There is an Error')", False)
        End Try

    End Sub

    ''' <summary>
    ''' DBNull becomes an empty string. The length test uses the trimmed text but Substring cuts the
    ''' untrimmed value to its first 16 characters, and shorter values are returned unchanged.
    ''' </summary>
    Protected Function TrimString(ByVal Val As Object) As String
        If IsDBNull(Val) Then : Return ""
        ElseIf Val.ToString.Trim.Length > 16 Then
            Return Val.ToString.Substring(0, 16)
        Else : Return Val
        End If
    End Function

    ''' <summary>
    ''' The decimal count comes from the hospital parameter, fetched anew on every call, so once per
    ''' bound amount. With a parameter of 2, 12.345 is formatted with two decimals.
    ''' </summary>
    Protected Function RoundAmount(ByVal Input As Object) As String
        Dim _HospParam As Integer = New PharmacyStoreBLL().GetHospitalParam()
        Return FormatNumber(CDbl(Input), _HospParam)
    End Function

    Protected Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' The script runs in the parent window and destroys its CallingPageDiv dialog after a 3000
        ' ms delay. This expects the page to be hosted inside that dialog.
        _GenFun.RunScript(Me, "window.parent.$('#CallingPageDiv').delay(3000).dialog('destroy');", True)
    End Sub

    Protected Sub btnSearch_ServerClick(sender As Object, e As EventArgs) Handles btnSearch.ServerClick
        ' FillRepeater already resizes the list on success; the extra resize covers the error
        ' path, which does not.
        FillRepeater()
        _GenFun.RunScript(Me, "$('#DivView').css('height', $(window).height() - ($('#divFooterTools').height() + $('.TitleDisplay').height()));", True)
    End Sub

    Protected Sub rptPurchaseList_ItemDataBound(sender As Object, e As RepeaterItemEventArgs) Handles rptPurchaseList.ItemDataBound
        ' Only data rows are checked, because header and footer templates lack the hidden field.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' A row whose HidGnGrosNo value is 1 cannot be cancelled, only closed. CDbl throws if
            ' the hidden value is empty or not numeric.
            If CDbl(CType(e.Item.FindControl("HidGnGrosNo"), HtmlInputHidden).Value) = 1 Then
                CType(e.Item.FindControl("chkCancel"), HtmlInputCheckBox).Disabled = True
            End If
        End If
    End Sub

    Protected Sub btnClear_ServerClick(sender As Object, e As EventArgs) Handles btnClear.ServerClick
        ' Restores the first-load date range and clears the supplier code too, so no hidden filter
        ' carries into the next search.
        txtToDate.Value = DateTime.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        txtFromDate.Value = DateTime.Now.AddMonths(-3).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        txtDocNoSearch.Value = ""
        txtSupplier.Value = ""
        hdnSucode.Value = ""
        ' The grid is emptied rather than re-queried, so Clear makes no BLL call.
        rptPurchaseList.DataSource = Nothing
        rptPurchaseList.DataBind()
    End Sub

    Function getApprovalFlag(ByVal rejected As String, Optional ByVal appuser As String = "") As String
        Dim _Return As String = ""
        ' "N" with a non-blank approving user gives "A", and "Y" gives "R". Anything else gives
        ' "N", including "N" with a blank or all-space user, since Trim("  ") has length 0.
        If rejected = "N" And Len(Trim(appuser)) > 0 Then
            _Return = "A"
        ElseIf rejected = "Y" Then
            _Return = "R"
        Else
            _Return = "N"
        End If
        Return _Return
    End Function

End Class
