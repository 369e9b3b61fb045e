' STAND-IN for the larger hospital system's report renderer behind ResultPrintPreview.aspx, which
' this project does not hold. It renders no report: it lists the results that the entry page put
' into Session("PrintData"), under the query's Page (and Mode where given). Served at
' /LabResult/ResultPrintPreview.aspx through web.config.
Imports System.Web
Imports System.Web.SessionState

Public Class ReportPreviewStub
    Implements IHttpHandler, IReadOnlySessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim rows As DataTable = TryCast(context.Session("PrintData"), DataTable)
        Dim title As String = HttpUtility.HtmlEncode(context.Request("Page") & If(context.Request("Mode") Is Nothing, "", " (Mode " & context.Request("Mode") & ")"))
        context.Response.ContentType = "text/html"
        context.Response.Write("<!DOCTYPE html><html><head><title>" & title & "</title></head><body><h3>" & title & " (stand-in preview)</h3>")
        If rows Is Nothing OrElse rows.Rows.Count = 0 Then
            context.Response.Write("<p>No results to preview.</p>")
        Else
            context.Response.Write("<table border=""1""><tr><th>Bill No</th><th>Procedure</th><th>Sub-code</th><th>Report type</th><th>Sample No</th></tr>")
            For Each row As DataRow In rows.Rows
                context.Response.Write("<tr>")
                For Each column As String In {"BmNo", "PdCode", "PdSubCode", "REPTYPE", "SMC_SLNO"}
                    context.Response.Write("<td>" & HttpUtility.HtmlEncode(row(column).ToString()) & "</td>")
                Next
                context.Response.Write("</tr>")
            Next
            context.Response.Write("</table>")
        End If
        context.Response.Write("</body></html>")
    End Sub

End Class
