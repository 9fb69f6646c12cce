Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Answers the page's supplier picker: the suppliers whose name starts with ?term=, as JSON [{code, name}].</summary>
    Public Class SupplierLookup
        Implements IHttpHandler

        ''' <summary>
        ''' The handler keeps no per-request state in fields, so one instance may serve many
        ''' requests.
        ''' </summary>
        Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
            Get
                Return True
            End Get
        End Property

        Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
            Dim _Suppliers As New List(Of Object)
            ' When there is no term query value, Nothing is passed and GetSupplierList matches
            ' every name, so the first 20 suppliers come back.
            For Each _Row As DataRow In New PharmacyStoreBLL().GetSupplierList(context.Request.QueryString("term")).Rows
                ' The anonymous type's property names become the JSON keys "code" and "name".
                _Suppliers.Add(New With {.code = _Row("SU_CODE"), .name = _Row("SUC_NAME")})
            Next
            context.Response.ContentType = "application/json"
            ' The whole list is written as one JSON array; an empty result gives "[]".
            context.Response.Write(New System.Web.Script.Serialization.JavaScriptSerializer().Serialize(_Suppliers))
        End Sub

    End Class
End Namespace
