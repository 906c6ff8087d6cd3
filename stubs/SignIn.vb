' STAND-IN for the hospital system's sign-in, which is not part of this page and is not rebuilt here.
' A plain form for user code, hospital code and outlet code: it checks no password, stores
' Session("UserCode"), Session("HoCode") and Session("OutletCode") and returns to ReturnUrl.

Public Class SignInStandIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim request As HttpRequest = context.Request
        Dim returnUrl As String = If(request("ReturnUrl"), "")
        If Not returnUrl.StartsWith("/") OrElse returnUrl.StartsWith("//") Then returnUrl = VirtualPathUtility.ToAbsolute("~/CSSD/ConsumptionandReturnEntry.aspx")
        If request.HttpMethod = "POST" AndAlso request.Form("UserCode") <> "" Then
            context.Session("UserCode") = request.Form("UserCode")
            context.Session("HoCode") = request.Form("HoCode")
            context.Session("OutletCode") = request.Form("OutletCode")
            context.Response.Redirect(returnUrl, False)
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<!DOCTYPE html><html><head><title>Sign in (stand-in)</title></head><body>" &
            "<h3>Sign in</h3><p>Stand-in for the hospital system's sign-in: no password is checked.</p>" &
            "<form method=""post"" action=""?ReturnUrl=" & HttpUtility.UrlEncode(returnUrl) & """>" &
            "<p><label>User code <input name=""UserCode"" value=""U001"" /></label></p>" &
            "<p><label>Hospital code <input name=""HoCode"" value=""HO01"" /></label></p>" &
            "<p><label>Outlet code <input name=""OutletCode"" value=""OU01"" /></label></p>" &
            "<p><button type=""submit"">Sign in</button></p></form></body></html>")
    End Sub
End Class
