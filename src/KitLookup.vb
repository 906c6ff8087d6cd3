''' <summary>Answers the page's Kit field: the kits in stock at outlet ?ou whose name or code contains ?term, as JSON.</summary>
Public Class CSSD_KitLookup
    Implements IHttpHandler

    ''' <summary>
    ''' The handler keeps no per-request state, so one instance can serve every request.
    ''' </summary>
    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        ' A missing ou or term becomes empty. An empty term becomes the pattern "%%", which lists
        ' every kit in stock at that outlet. The label adds the batch in brackets, so kits with
        ' the same name in different batches can be told apart.
        Dim kits = New MedProductionBLL().GetKitsInStock(If(context.Request("ou"), ""), If(context.Request("term"), "")).Rows.Cast(Of DataRow)().Select(
            Function(r) New Dictionary(Of String, Object) From {
                {"label", r("it_name") & " [" & r("itc_batchno") & "]"}, {"value", r("it_name")}, {"kitCode", r("it_code")},
                {"batch", r("itc_batchno")}, {"docDate", CDate(r("itd_docdt")).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)},
                {"docNo", r("itc_docno")}, {"docType", r("itc_doctype")}, {"slNo", r("itc_slno")}, {"ouCode", r("ou_code")}, {"qty", r("itn_qty")}})
        ' The response is a JSON array with one object per kit. Browser.Kits reads it back as text
        ' values.
        context.Response.ContentType = "application/json"
        context.Response.Write(New JavaScriptSerializer().Serialize(kits.ToList()))
    End Sub
End Class
