' Stand-in for the hospital system's sign-in page, which belongs to the larger program and is not
' part of this one. It signs in a user of the sample data without a password: ?UserCode= names the
' user (U01 when absent). It sets Session UserCode, UserName and HoCode and sends the browser back
' to ReturnUrl.
Public Class SignIn
    Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim dt As DataTable = Db.Table("SELECT usc_code, usc_name, ho_code FROM users WHERE usc_code = @p0", If(context.Request("UserCode"), "U01"))
        If dt.Rows.Count = 0 Then
            context.Response.StatusCode = 403
            context.Response.Write("Unknown user")
            Return
        End If
        context.Session("UserCode") = dt.Rows(0)("usc_code").ToString()
        context.Session("UserName") = dt.Rows(0)("usc_name").ToString()
        context.Session("HoCode") = dt.Rows(0)("ho_code").ToString()
        context.Response.Redirect(If(context.Request("ReturnUrl"), "~/"))
    End Sub

End Class
