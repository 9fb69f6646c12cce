''' <summary>
''' Stand-in for the hospital system's sign-in and calling page, which this part of the program does not hold.
''' /SignIn.aspx asks for a user code and store counter and puts them in the session as UserCode and StoreCounter;
''' /Home.aspx then opens the Cancel Purchase Order page inside div#CallingPageDiv as a jQuery UI dialog.
''' </summary>
Public Class HospitalSignIn
    Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Private Const Head As String = "<!DOCTYPE html><html><head><title>Pharmacy Store</title>" &
        "<link href=""node_modules/jquery-ui/dist/themes/cupertino/jquery-ui.min.css"" rel=""stylesheet"" type=""text/css"" />" &
        "<script src=""node_modules/jquery/dist/jquery.min.js""></script><script src=""node_modules/jquery-ui/dist/jquery-ui.min.js""></script></head>"

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        If context.Request.HttpMethod = "POST" Then
            context.Session("UserCode") = context.Request.Form("UserCode")
            context.Session("StoreCounter") = context.Request.Form("StoreCounter")
            context.Response.Redirect("~/Home.aspx")
        ElseIf context.Request.Path.EndsWith("/Home.aspx") Then
            context.Response.Write(Head & "<body><p>Signed in as " & HttpUtility.HtmlEncode(context.Session("UserCode")) & ", store counter " &
                HttpUtility.HtmlEncode(context.Session("StoreCounter")) & ". <a href=""#"" onclick=""OpenCancelPurchaseOrder(); return false;"">Cancel Purchase Order</a></p>" &
                "<div id=""CallingPageDiv"" style=""display: none;""><iframe id=""CallingPageFrame"" style=""width: 100%; height: 99%; border: 0;""></iframe></div>" &
                "<script>function OpenCancelPurchaseOrder() {" &
                " $('#CallingPageDiv').dialog({ title: 'Cancel Purchase Order', modal: true, width: $(window).width() - 40, height: $(window).height() - 40 });" &
                " $('#CallingPageFrame').attr('src', 'PharmacyStore/CancelPurchaseOrder.aspx'); }" &
                " $(OpenCancelPurchaseOrder);</script></body></html>")
        Else
            context.Response.Write(Head & "<body><form method=""post"" action=""SignIn.aspx""><h3>Sign in</h3>" &
                "<p>User code <input name=""UserCode"" /></p><p>Store counter <input name=""StoreCounter"" /></p>" &
                "<p><input type=""submit"" value=""Sign in"" /></p></form></body></html>")
        End If
    End Sub

End Class
