' STAND-IN for the larger hospital system's sign-in service, which this project does not hold.
' It checks no password: it only puts the codes that the lab pages read into the session and
' returns to ReturnUrl. Served at /Login.aspx through web.config.
Imports System.Web
Imports System.Web.SessionState

Public Class LoginStub
    Implements IHttpHandler, IRequiresSessionState

    Private Shared ReadOnly Fields() As String = {"HoCode", "LbCode", "OutletCode", "UserCode", "UserName"}

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim returnUrl As String = If(context.Request("ReturnUrl"), "")
        If context.Request.HttpMethod = "POST" Then
            For Each field As String In Fields
                context.Session(field) = context.Request.Form(field)
            Next
            context.Response.Redirect(If(returnUrl = "", "~/Login.aspx", returnUrl), False)
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><h3>Sign in (stand-in)</h3><form method=""post"">")
        For Each field As String In Fields
            context.Response.Write("<p><label>" & field & " <input name=""" & field & """ /></label></p>")
        Next
        context.Response.Write("<input type=""submit"" value=""Sign in"" /></form></body></html>")
    End Sub

End Class
