' Builds the server control tree for the page that lists purchase orders so they can be cancelled
' or closed. The page renders a head with a title and stylesheets, a search bar, a repeater of
' order rows and Save/Close buttons, all inside a form that uses partial-page updates. Static
' markup comes partly from inline literals and partly from slices of a shared string resource,
' which the constructor loads once and shares across instances. FrameworkInitialize drives the
' build in a fixed order: point at the resource, build the tree, register dependencies, then turn
' on request validation. Repeater templates are expanded only at data-binding time, when per-row
' DataBinding handlers copy columns from each data item into hidden fields, checkboxes and literal
' cells.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
Public Class pharmacystore_cancelpurchaseorder_aspx
    Inherits Global.PharmacyStore_CancelPurchaseOrder

    ''' <summary>
    ''' Shared across every instance of the page, so the resource and dependency lookups below run
    ''' only for the first instance constructed in the application domain.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the string resource that every CreateResourceBasedLiteralControl call slices by offset
    ''' and length; FrameworkInitialize hands it to the page before the tree is built.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the two dependency paths, computed once and re-attached to each instance in
    ''' FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        ' The path sits under the PharmacyStore folder, which is why the stylesheet links below
        ' use "../" to climb back to the application root.
        Me.AppRelativeVirtualPath = "~/PharmacyStore/CancelPurchaseOrder.aspx"
        ' The first construction fills the shared fields and sets the flag; later instances skip
        ' straight to reusing the cached values.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' In VB the bound is the upper index, so this array has two slots, 0 and 1, one for
            ' the markup and one for its code file.
            Dim dependencies(1) As String
            dependencies(0) = "~/PharmacyStore/CancelPurchaseOrder.aspx"
            dependencies(1) = "~/PharmacyStore/CancelPurchaseOrder.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
    End Sub

    ''' <summary>
    ''' Returning False means the framework does not hook handlers by method name, such as
    ''' Page_Load; any page event handling in the base class has to be attached explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlTitle
        ' The title text is added as a literal child, so it renders between the title tags.
        Dim ctl As New HtmlTitle()
        Dim parser As IParserAccessor = ctl
        parser.AddParsedSubObject(New LiteralControl("Cancel Purchase Order"))
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As HtmlLink
        Dim ctl As New HtmlLink()
        ' Relative to ~/PharmacyStore/, "../css/EMRStyle.css" resolves to ~/css/EMRStyle.css at
        ' the application root.
        ctl.Href = "../css/EMRStyle.css"
        ' Attributes with no typed property on HtmlLink go through IAttributeAccessor and render
        ' verbatim.
        CType(ctl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As HtmlLink
        Dim ctl As New HtmlLink()
        ctl.Href = "../css/EMRPatientRecord.css"
        CType(ctl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As HtmlLink
        Dim ctl As New HtmlLink()
        ctl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        CType(ctl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HtmlLink
        Dim ctl As New HtmlLink()
        ctl.Href = "../css/NSStyle.css"
        CType(ctl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As HtmlLink
        Dim ctl As New HtmlLink()
        ctl.Href = "../CSS/jquery-DT-pagination.css"
        CType(ctl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As HtmlLink
        Dim ctl As New HtmlLink()
        ctl.Href = "../CSS/Store.css"
        CType(ctl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As HtmlHead
        ' Each child below is appended in order, and that order is the order in which the head
        ' renders.
        Dim ctl As New HtmlHead("head")
        Dim title As HtmlTitle = __BuildControl__control3()
        Dim styleLink As HtmlLink, recordLink As HtmlLink, jqueryUiLink As HtmlLink, nsLink As HtmlLink, paginationLink As HtmlLink, storeLink As HtmlLink
        Dim parser As IParserAccessor = ctl
        parser.AddParsedSubObject(title)
        styleLink = __BuildControl__control4()
        parser.AddParsedSubObject(styleLink)
        recordLink = __BuildControl__control5()
        parser.AddParsedSubObject(recordLink)
        ' The resource slices are contiguous: this one covers offsets 0 to 349, the next starts at
        ' 350 (0 + 350), and the third starts at 633 (350 + 283). Offsets and lengths must stay
        ' consistent with the resource, or markup will be cut off or duplicated.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 350, True))
        jqueryUiLink = __BuildControl__control6()
        parser.AddParsedSubObject(jqueryUiLink)
        nsLink = __BuildControl__control7()
        parser.AddParsedSubObject(nsLink)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(350, 283, True))
        paginationLink = __BuildControl__control8()
        parser.AddParsedSubObject(paginationLink)
        storeLink = __BuildControl__control9()
        parser.AddParsedSubObject(storeLink)
        ' This large slice ends at 20925 (633 + 20292), which is exactly where the repeater
        ' header's first slice begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(633, 20292, True))
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlScriptManager1() As ScriptManager
        Dim ctl As New ScriptManager()
        ' Stores the instance in the page field so code can reach it; the form adds it before the
        ' progress indicator and update panel, which depend on a script manager being present.
        ScriptManager1 = ctl
        ctl.ID = "ScriptManager1"
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control10(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' Static text only; it is shown while an asynchronous postback is in progress and hidden
        ' once the partial update completes.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "             <div class=""divNormalMessage"" style=""margin-top:6%;position: absolute;width: 88.2%;margin-left: 6%;"">" & vbCrLf & "                    Processing.. Please Wait...</div>" & vbCrLf & "            "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControldivLoadMessage() As UpdateProgress
        Dim ctl As New UpdateProgress()
        divLoadMessage = ctl
        ' The template delegate runs only when the progress control instantiates its template, not
        ' when this builder runs.
        ctl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control10))
        ctl.ID = "divLoadMessage"
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivNoContent() As HtmlGenericControl
        Dim ctl As New HtmlGenericControl("div")
        ' Visible is False at build time, so the div and its "No data Found" text are not rendered
        ' at all until code sets Visible to True.
        DivNoContent = ctl
        ctl.TemplateControl = Me
        ctl.ID = "DivNoContent"
        CType(ctl, IAttributeAccessor).SetAttribute("class", "LGShadow LGBorder")
        ctl.Visible = False
        CType(ctl, IAttributeAccessor).SetAttribute("style", "height: 23px;" & vbCrLf & "                    left: 0px; text-align: center; background-color: #795656; color: white; font-size: 14px;" & vbCrLf & "                    font-weight: bolder; padding-top: 21px; margin-top: 33px; width: 91%; margin-left: 4%;")
        Dim parser As IParserAccessor = ctl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    No data Found" & vbCrLf & "                "))
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtFromDate() As HtmlInputText
        Dim ctl As New HtmlInputText()
        ' The field assignment lets the page's own code read the posted value of the from-date
        ' box.
        txtFromDate = ctl
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text")
        ' The box is readonly, so its value is set through the calendar script opened on click,
        ' with the 'ddmmyyyy' format passed along.
        CType(ctl, IAttributeAccessor).SetAttribute("onclick", "javascript:NewCalFromDate('txtFromDate','ddmmyyyy')")
        CType(ctl, IAttributeAccessor).SetAttribute("style", "width:95%;")
        ctl.ID = "txtFromDate"
        CType(ctl, IAttributeAccessor).SetAttribute("readonly", "readonly")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtToDate() As HtmlInputText
        Dim ctl As New HtmlInputText()
        txtToDate = ctl
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text")
        CType(ctl, IAttributeAccessor).SetAttribute("onclick", "javascript:NewCalToDate('txtToDate','ddmmyyyy')")
        CType(ctl, IAttributeAccessor).SetAttribute("style", "width: 95%;")
        ctl.ID = "txtToDate"
        CType(ctl, IAttributeAccessor).SetAttribute("readonly", "readonly")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtDocNoSearch() As HtmlInputText
        Dim ctl As New HtmlInputText()
        txtDocNoSearch = ctl
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text")
        ctl.ID = "txtDocNoSearch"
        CType(ctl, IAttributeAccessor).SetAttribute("style", "width:95%")
        ' On leaving the field the client-side GetNumber function is called with the element and
        ' 6.
        CType(ctl, IAttributeAccessor).SetAttribute("onblur", "GetNumber(this,6);")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtSupplier() As HtmlInputText
        Dim ctl As New HtmlInputText()
        ' The visible supplier text pairs with the hidden hdnSucode field built next, which
        ' carries a separate code value alongside the name.
        txtSupplier = ctl
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text")
        ctl.ID = "txtSupplier"
        CType(ctl, IAttributeAccessor).SetAttribute("style", "width:95%")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnSucode() As HtmlInputHidden
        Dim ctl As New HtmlInputHidden()
        hdnSucode = ctl
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctl.ID = "hdnSucode"
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnSearch() As HtmlInputButton
        Dim ctl As New HtmlInputButton()
        btnSearch = ctl
        ctl.TemplateControl = Me
        ' A type "button" input does not submit the form by itself and has no server click handler
        ' attached here, so a click does nothing server-side unless script posts back.
        CType(ctl, IAttributeAccessor).SetAttribute("type", "button")
        ctl.Value = "Search"
        CType(ctl, IAttributeAccessor).SetAttribute("class", "NewButton")
        ctl.ID = "btnSearch"
        CType(ctl, IAttributeAccessor).SetAttribute("style", "width:100px;height:30px;")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnClear() As HtmlInputButton
        Dim ctl As New HtmlInputButton()
        btnClear = ctl
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "button")
        ctl.Value = "Clear"
        CType(ctl, IAttributeAccessor).SetAttribute("class", "NewButton")
        ctl.ID = "btnClear"
        CType(ctl, IAttributeAccessor).SetAttribute("style", "width:100px;height:30px;")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As CheckBox
        Dim ctl As New CheckBox()
        ctl.TemplateControl = Me
        ' A stylesheet skin is applied before the properties set below, so the ID and CssClass
        ' assigned here override anything the skin supplies.
        ctl.ApplyStyleSheetSkin(Me)
        CType(ctl, IAttributeAccessor).SetAttribute("Style", "")
        ' This header checkbox is returned but never stored in a page field, so it is reachable
        ' only through the repeater header item's controls, for example by
        ' FindControl("chkCancelAll").
        ctl.ID = "chkCancelAll"
        ctl.CssClass = "SelCancelAll"
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As CheckBox
        Dim ctl As New CheckBox()
        ctl.TemplateControl = Me
        ctl.ApplyStyleSheetSkin(Me)
        CType(ctl, IAttributeAccessor).SetAttribute("Style", "")
        ctl.ID = "chkAll"
        ' The SelAll class sets it apart from SelCancelAll above, giving client script a selector
        ' to target each column's select-all box.
        ctl.CssClass = "SelAll"
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As HtmlImage
        Dim ctl As New HtmlImage()
        ctl.TemplateControl = Me
        ctl.Src = "../img/AddToList.png"
        ctl.ID = "ArrAdd"
        ctl.Alt = ""
        CType(ctl, IAttributeAccessor).SetAttribute("title", "Paste below")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control12(ByVal __ctrl As Control)
        Dim chkCancelAll As CheckBox, chkAll As CheckBox
        Dim imgAdd As HtmlImage
        Dim parser As IParserAccessor = __ctrl
        ' The header slices continue the contiguous run: 20925 + 1336 = 22261, then 22261 + 311 =
        ' 22572, then 22572 + 385 = 22957, which is where the content template's first slice
        ' begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20925, 1336, True))
        chkCancelAll = __BuildControl__control13()
        parser.AddParsedSubObject(chkCancelAll)
        ' The closing and opening th tags here place chkCancelAll in one header cell and chkAll in
        ' the "Close" cell that follows.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </th>" & vbCrLf & "                                            <th style=""text-align: center;"">" & vbCrLf & "                                                Close" & vbCrLf & "                                                 "))
        chkAll = __BuildControl__control14()
        parser.AddParsedSubObject(chkAll)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22261, 311, True))
        imgAdd = __BuildControl__control15()
        parser.AddParsedSubObject(imgAdd)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22572, 385, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As DataBoundLiteralControl
        ' Three static strings and two bound strings render interleaved: static 0, bound 0, static
        ' 1, bound 1, static 2, which opens the row and fills the serial-number and order-number
        ' cells.
        Dim ctl As New DataBoundLiteralControl(3, 2)
        ctl.TemplateControl = Me
        ctl.SetStaticString(0, vbCrLf & "                                <tr>" & vbCrLf & "                                    <td style=""width: 5%; text-align: center;"">" & vbCrLf & "                                        ")
        ctl.SetStaticString(1, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""width: 5%;"">" & vbCrLf & "                                        ")
        ctl.SetStaticString(2, vbCrLf & "                                        ")
        ' The handler runs once per repeater item during DataBind and fills the two bound slots.
        AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control17
        Return ctl
    End Function

    Public Sub __DataBind__control17(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        ' The cast works only because this control lives in the repeater's item template; placed
        ' in any other container, the handler would throw.
        Dim item As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' ItemIndex is zero-based, so the first row shows 1 and the tenth shows 10.
        target.SetDataBoundString(0, System.Convert.ToString(item.ItemIndex + 1, System.Globalization.CultureInfo.CurrentCulture))
        ' The order number is shown as text here and is also copied into the hidden hdnPONo field
        ' in the same row.
        target.SetDataBoundString(1, System.Convert.ToString(item.DataItem("PO_NO"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As HtmlInputHidden
        Dim ctl As New HtmlInputHidden()
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctl.ID = "hdnPOcSlNo"
        ' Like the other row controls, this hidden field is not stored on the page; each repeater
        ' item is a naming container, so the ID repeats per row while the rendered client IDs
        ' differ.
        AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control18
        Return ctl
    End Function

    Public Sub __DataBinding__control18(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim item As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' POC_SLNO is converted with the current culture; a DBNull value converts to an empty
        ' string rather than failing.
        target.Value = System.Convert.ToString(item.DataItem("POC_SLNO"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As HtmlInputHidden
        Dim ctl As New HtmlInputHidden()
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctl.ID = "hidPodDate"
        AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control19
        Return ctl
    End Function

    Public Sub __DataBinding__control19(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim item As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' This holds the raw POD_DATE in culture-formatted text, while the visible cell built next
        ' shows it through a fixed dd/MM/yyyy pattern.
        target.Value = System.Convert.ToString(item.DataItem("POD_DATE"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As HtmlInputHidden
        Dim ctl As New HtmlInputHidden()
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctl.ID = "hdnPONo"
        AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control20
        Return ctl
    End Function

    Public Sub __DataBinding__control20(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim item As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(item.DataItem("PO_NO"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As DataBoundLiteralControl
        ' Five static and four bound strings alternate, starting and ending with static text.
        ' Static 0 opens the date cell, static 1 opens the supplier cell up to title=', bound 1
        ' fills that attribute, static 2 closes it, and bound 2 supplies the cell text.
        Dim ctl As New DataBoundLiteralControl(5, 4)
        ctl.TemplateControl = Me
        ctl.SetStaticString(0, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""width: 7%;"">" & vbCrLf & "                                        ")
        ctl.SetStaticString(1, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""width: 15%;"" title='")
        ctl.SetStaticString(2, "'>" & vbCrLf & "                                        ")
        ctl.SetStaticString(3, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""width: 8%; text-align: right;"">" & vbCrLf & "                                        ")
        ctl.SetStaticString(4, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""width: 8%; text-align: center;"">" & vbCrLf & "                                        ")
        AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control21
        Return ctl
    End Function

    Public Sub __DataBind__control21(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim item As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' CDate requires POD_DATE to hold a date; a DBNull there makes the conversion throw, so
        ' every bound row must carry a date.
        target.SetDataBoundString(0, System.Convert.ToString(New GenFunction().GetDateString(CDate(item.DataItem("POD_DATE")), "dd/MM/yyyy"), System.Globalization.CultureInfo.CurrentCulture))
        ' The same encoded supplier name fills both the title attribute (slot 1) and the cell text
        ' (slot 2), so a name too long for the 15% column can still be read on hover.
        target.SetDataBoundString(1, HttpUtility.HtmlEncode(System.Convert.ToString(item.DataItem("SUC_NAME"), System.Globalization.CultureInfo.CurrentCulture)))
        target.SetDataBoundString(2, HttpUtility.HtmlEncode(System.Convert.ToString(item.DataItem("SUC_NAME"), System.Globalization.CultureInfo.CurrentCulture)))
        ' The amount passes through RoundAmount before it is formatted with the current culture,
        ' and it renders right-aligned in the 8% column.
        target.SetDataBoundString(3, System.Convert.ToString(Me.RoundAmount(item.DataItem("PON_AMOUNT")), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As HtmlInputHidden
        Dim ctl As New HtmlInputHidden()
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctl.ID = "HidGnGrosNo"
        AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control22
        Return ctl
    End Function

    Public Sub __DataBinding__control22(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim item As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' GRN_NOS is kept in a hidden field per row and is also tested in __DataBind__control26 to
        ' decide whether the "P" marker shows.
        target.Value = System.Convert.ToString(item.DataItem("GRN_NOS"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As HtmlInputCheckBox
        Dim ctl As New HtmlInputCheckBox()
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "checkbox")
        ctl.ID = "chkCancel"
        CType(ctl, IAttributeAccessor).SetAttribute("class", "chkcancel")
        ' Only the cancel checkbox is data-bound; the close checkbox built next has no handler and
        ' renders unchecked on every bind.
        AddHandler ctl.DataBinding, AddressOf Me.__DataBinding__control23
        Return ctl
    End Function

    Public Sub __DataBinding__control23(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
        Dim item As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' When getApprovalFlag returns "A", the If yields "true", CBool turns it into True and the
        ' box is disabled; any other flag gives "false" and leaves it enabled. CStr on a DBNull
        ' REJECTED or PO_APPR_USR throws, so both columns need values.
        target.Disabled = CBool(If(Me.getApprovalFlag(CStr(item.DataItem("REJECTED")), Trim(CStr(item.DataItem("PO_APPR_USR")))) = "A", "true", "false"))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control24() As HtmlInputCheckBox
        Dim ctl As New HtmlInputCheckBox()
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "checkbox")
        ctl.ID = "chkClose"
        CType(ctl, IAttributeAccessor).SetAttribute("class", "chkclose")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control25() As HtmlInputText
        Dim ctl As New HtmlInputText()
        ctl.TemplateControl = Me
        CType(ctl, IAttributeAccessor).SetAttribute("type", "text")
        ctl.ID = "txtRemarks"
        ' MaxLength renders as a maxlength attribute that the browser enforces; on its own it does
        ' not limit what a postback can carry.
        ctl.MaxLength = 30
        ' The Mandatory class marks the field for styling and script; nothing shown here checks on
        ' the server that it is filled in.
        CType(ctl, IAttributeAccessor).SetAttribute("class", "Mandatory")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control26() As DataBoundLiteralControl
        ' Four static and three bound strings. Bound 0 drops into the opening div tag, bound 1
        ' fills the view image's data-pocslno attribute, and bound 2 is appended inside the style
        ' of the "A" legend div.
        Dim ctl As New DataBoundLiteralControl(4, 3)
        ctl.TemplateControl = Me
        ctl.SetStaticString(0, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""width: 10%;"">" & vbCrLf & "                                        <div ")
        ' The view image carries the row's serial number in data-pocslno and the btnViewPO class,
        ' which is what client script can use to find which order to open.
        ctl.SetStaticString(1, " class=""LGShadow Cancel"">" & vbCrLf & "                                            P</div>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        <img src=""../img/view.png"" title=""Click here to view PO"" data-pocslno='")
        ctl.SetStaticString(2, "' style=""padding: 0px;float:left;margin-right:1em;""" & vbCrLf & "                                            class=""btnViewPO NewButton"" />" & vbCrLf & "                                        <div id=""divApproved"" title=""Approved"" style='cursor: default; margin-top: -3px;width:2em; ")
        ctl.SetStaticString(3, "' class=""Approved Legend LGShadow"" >A</div>" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            ")
        AddHandler ctl.DataBinding, AddressOf Me.__DataBind__control26
        Return ctl
    End Function

    Public Sub __DataBind__control26(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim item As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' The comparison is late-bound on the data item: if GRN_NOS equals 1 the slot is empty and
        ' the "P" marker shows; if it is 0 or 2, style='display:none;' hides it.
        target.SetDataBoundString(0, System.Convert.ToString(IIf(item.DataItem("GRN_NOS") = 1, "", "style='display:none;'"), System.Globalization.CultureInfo.CurrentCulture))
        ' This reads "poc_slno" in lower case, while the hidden field above reads "POC_SLNO"; both
        ' take the same serial number from the row.
        target.SetDataBoundString(1, System.Convert.ToString(item.DataItem("poc_slno"), System.Globalization.CultureInfo.CurrentCulture))
        ' This uses the same approval test as the cancel checkbox, so a row showing the "A" marker
        ' always has its cancel box disabled, and a row without the marker has it enabled.
        target.SetDataBoundString(2, System.Convert.ToString(If(Me.getApprovalFlag(CStr(item.DataItem("REJECTED")), Trim(CStr(item.DataItem("PO_APPR_USR")))) = "A", "", "display:none;"), System.Globalization.CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control16(ByVal __ctrl As Control)
        ' Children are appended in the order below, and that order must match the static strings,
        ' which open and close table cells around the server controls.
        Dim rowStart As DataBoundLiteralControl = __BuildControl__control17()
        Dim rowEnd As DataBoundLiteralControl
        Dim hdnPOcSlNo As HtmlInputHidden, hidPodDate As HtmlInputHidden, hdnPONo As HtmlInputHidden
        Dim rowMiddle As DataBoundLiteralControl
        Dim hidGrnNos As HtmlInputHidden
        ' These row controls are locals only, so code must find them per RepeaterItem by their IDs
        ' (chkCancel, chkClose, txtRemarks, and so on).
        Dim chkCancel As HtmlInputCheckBox, chkClose As HtmlInputCheckBox
        Dim txtRemarks As HtmlInputText
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(rowStart)
        hdnPOcSlNo = __BuildControl__control18()
        parser.AddParsedSubObject(hdnPOcSlNo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        hidPodDate = __BuildControl__control19()
        parser.AddParsedSubObject(hidPodDate)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        hdnPONo = __BuildControl__control20()
        parser.AddParsedSubObject(hdnPONo)
        rowMiddle = __BuildControl__control21()
        parser.AddParsedSubObject(rowMiddle)
        hidGrnNos = __BuildControl__control22()
        parser.AddParsedSubObject(hidGrnNos)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        chkCancel = __BuildControl__control23()
        parser.AddParsedSubObject(chkCancel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""width: 8%; text-align: center;"">" & vbCrLf & "                                        "))
        chkClose = __BuildControl__control24()
        parser.AddParsedSubObject(chkClose)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""width: 12%;"">" & vbCrLf & "                                        "))
        txtRemarks = __BuildControl__control25()
        parser.AddParsedSubObject(txtRemarks)
        rowEnd = __BuildControl__control26()
        parser.AddParsedSubObject(rowEnd)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control27(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        ' The footer only closes the tbody and table, so the header and footer templates have to
        ' stay paired around the item rows.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </tbody></table>" & vbCrLf & "                            "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlrptPurchaseList() As Repeater
        Dim ctl As New Repeater()
        rptPurchaseList = ctl
        ' The header is built once per binding, the item template once for each data row, and the
        ' footer once after the last row.
        ctl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control12))
        ctl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control16))
        ctl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control27))
        ctl.ID = "rptPurchaseList"
        ' The repeater is visible by default, independently of DivNoContent, which starts hidden.
        ctl.Visible = True
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivRpt() As HtmlGenericControl
        Dim ctl As New HtmlGenericControl("div")
        divRpt = ctl
        ctl.TemplateControl = Me
        ctl.ID = "divRpt"
        CType(ctl, IAttributeAccessor).SetAttribute("class", "LGBorder")
        ' overflow:hidden clips any content that is wider or taller than the bordered container.
        CType(ctl, IAttributeAccessor).SetAttribute("style", "width: 100%; box-sizing:border-box;margin-top:2px;overflow:hidden;")
        Dim repeaterControl As Repeater
        Dim parser As IParserAccessor = ctl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        repeaterControl = __BuildControlrptPurchaseList()
        parser.AddParsedSubObject(repeaterControl)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlSpnVip() As HtmlGenericControl
        Dim ctl As New HtmlGenericControl("span")
        SpnVip = ctl
        ctl.TemplateControl = Me
        ctl.ID = "SpnVip"
        CType(ctl, IAttributeAccessor).SetAttribute("style", "")
        Dim parser As IParserAccessor = ctl
        ' The legend text follows a colour swatch that sits in the neighbouring resource markup.
        parser.AddParsedSubObject(New LiteralControl("- Partially Settled PO"))
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlSpan5() As HtmlGenericControl
        Dim ctl As New HtmlGenericControl("span")
        Span5 = ctl
        ctl.TemplateControl = Me
        ctl.ID = "Span5"
        CType(ctl, IAttributeAccessor).SetAttribute("style", "")
        Dim parser As IParserAccessor = ctl
        parser.AddParsedSubObject(New LiteralControl("- Approved"))
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtSave() As Button
        Dim ctl As New Button()
        btSave = ctl
        ctl.TemplateControl = Me
        ' As with the checkboxes, any stylesheet skin is applied first, so the CssClass, Text and
        ' ToolTip set after it take precedence.
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "btSave"
        ctl.CssClass = "NewButton"
        ' The bracketed shortcut is part of the label text only; no access key attribute is set
        ' here.
        ctl.Text = " Save[Alt+S] "
        ctl.ToolTip = "Save"
        CType(ctl, IAttributeAccessor).SetAttribute("style", "width: 100px;height:30px;cursor: pointer;")
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnClose() As Button
        Dim ctl As New Button()
        ' Both this and btSave are submit buttons inside the update panel's content, so their
        ' clicks post back through the panel as partial updates.
        btnClose = ctl
        ctl.TemplateControl = Me
        ctl.ApplyStyleSheetSkin(Me)
        ctl.ID = "btnClose"
        CType(ctl, IAttributeAccessor).SetAttribute("Style", "width: 100px;height:30px; cursor: pointer;")
        ctl.Text = "Close[Alt+O]"
        ctl.TabIndex = 14
        ctl.CssClass = "NewButton"
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control11(ByVal __ctrl As Control)
        Dim noContent As HtmlGenericControl, spanVip As HtmlGenericControl, spanApproved As HtmlGenericControl
        Dim saveButton As Button, closeButton As Button
        Dim fromDate As HtmlInputText, toDate As HtmlInputText, docNoSearch As HtmlInputText, supplier As HtmlInputText
        Dim supplierCode As HtmlInputHidden
        Dim searchButton As HtmlInputButton, clearButton As HtmlInputButton
        Dim reportDiv As HtmlGenericControl
        Dim parser As IParserAccessor = __ctrl
        ' Everything appended to __ctrl here becomes the update panel's content and is re-rendered
        ' on each partial postback.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""SummaryDiv"" class=""SummaryDivStyle"">" & vbCrLf & vbCrLf & vbCrLf & "                "))
        noContent = __BuildControlDivNoContent()
        parser.AddParsedSubObject(noContent)
        ' This slice starts at 22957, right where the header slices end, and the content slices
        ' continue in sequence: 22957 + 359 = 23316, 23316 + 673 = 23989, 23989 + 511 = 24500,
        ' 24500 + 347 = 24847, 24847 + 307 = 25154.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22957, 359, True))
        fromDate = __BuildControltxtFromDate()
        parser.AddParsedSubObject(fromDate)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    To Date" & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        toDate = __BuildControltxtToDate()
        parser.AddParsedSubObject(toDate)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                 <td>" & vbCrLf & "                                  Order #" & vbCrLf & "                                </td>" & vbCrLf & "                                 <td>" & vbCrLf & "                                    "))
        docNoSearch = __BuildControltxtDocNoSearch()
        parser.AddParsedSubObject(docNoSearch)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                             <td>" & vbCrLf & "                                  Supplier" & vbCrLf & "                                </td>" & vbCrLf & "                                 <td>" & vbCrLf & "                                    "))
        supplier = __BuildControltxtSupplier()
        parser.AddParsedSubObject(supplier)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        supplierCode = __BuildControlhdnSucode()
        ' The hidden supplier code is placed in the same cell as the supplier text box, directly
        ' after it.
        parser.AddParsedSubObject(supplierCode)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        searchButton = __BuildControlbtnSearch()
        parser.AddParsedSubObject(searchButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    " & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        clearButton = __BuildControlbtnClear()
        parser.AddParsedSubObject(clearButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        </table>" & vbCrLf & "                    </div>" & vbCrLf & "                    "))
        reportDiv = __BuildControldivRpt()
        ' The repeater container comes after the search table closes, so results render below the
        ' filters.
        parser.AddParsedSubObject(reportDiv)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23316, 673, True))
        spanVip = __BuildControlSpnVip()
        parser.AddParsedSubObject(spanVip)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23989, 511, True))
        spanApproved = __BuildControlSpan5()
        parser.AddParsedSubObject(spanApproved)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(24500, 347, True))
        saveButton = __BuildControlbtSave()
        parser.AddParsedSubObject(saveButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                     "))
        closeButton = __BuildControlbtnClose()
        parser.AddParsedSubObject(closeButton)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(24847, 307, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel1() As UpdatePanel
        Dim ctl As New UpdatePanel()
        UpdatePanel1 = ctl
        ' The content is built through this template delegate when the panel instantiates it,
        ' which also places every control in it inside the panel's naming scope.
        ctl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control11))
        ctl.ID = "UpdatePanel1"
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim ctl As New HtmlForm()
        form1 = ctl
        ctl.ID = "form1"
        Dim manager As ScriptManager
        Dim progress As UpdateProgress
        Dim panel As UpdatePanel
        Dim parser As IParserAccessor = ctl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        ' The script manager is added before the progress indicator and update panel, which need
        ' it present on the page.
        manager = __BuildControlScriptManager1()
        parser.AddParsedSubObject(manager)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div>" & vbCrLf & "        "))
        progress = __BuildControldivLoadMessage()
        parser.AddParsedSubObject(progress)
        ' Although this markup renders before the update panel, its slice (25154 to 25468) comes
        ' after all of the panel's content slices in the resource.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(25154, 315, True))
        panel = __BuildControlUpdatePanel1()
        parser.AddParsedSubObject(panel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    "))
        Return ctl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As pharmacystore_cancelpurchaseorder_aspx)
        ' The culture is initialised before any controls exist, so it is already in place when
        ' later code runs, including the CurrentCulture conversions in the row bindings.
        InitializeCulture()
        Dim head As HtmlHead
        Dim form As HtmlForm
        Dim parser As IParserAccessor = __ctrl
        ' The tree opens with the XHTML doctype and html element as a plain literal, followed by
        ' the head and then the body.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        head = __BuildControl__control2()
        parser.AddParsedSubObject(head)
        ' divErrorMessage is a plain HTML div outside the form, with no server ID, so only client
        ' script can fill it.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    <div id=""divErrorMessage"" style="""">" & vbCrLf & "    </div>" & vbCrLf & "    "))
        form = __BuildControlform1()
        parser.AddParsedSubObject(form)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The resource pointer must be set before __BuildControlTree, because every
        ' CreateResourceBasedLiteralControl call during the build reads from it.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        ' The dependencies are attached after the tree is built, using the shared list prepared in
        ' the constructor.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Request validation is switched on here, so form, query string and cookie values are
        ' checked when the page's code first reads them.
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' A fixed constant that is the same for every instance and every request.
        Return 443394187
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Request processing is left entirely to the base page; the override adds no behaviour of
        ' its own.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
