Imports System.Web
Imports System.Web.Script.Serialization
Imports System.Web.SessionState
Imports Cylaza.Mediware.CAS.Domain

''' <summary>
''' The source of the page's list pickers, served at /LabResult/Lookup.ashx: the entries of the
''' list (specimen, technician or antibiotic) whose name holds term, as JSON [{value: code, label: name}].
''' </summary>
Public Class LabLookup
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Call New GenFunction().CheckSession()
        Dim term As String = If(context.Request("term"), "")
        Dim table As DataTable
        Select Case context.Request("list")
            Case "specimen"
                table = New LabResultBLL().GetSpecimens(term)
            Case "technician"
                table = New LabResultBLL().GetLabTechnician(term, "")
            Case "antibiotic"
                table = New LabResultBLL().GetAntibiotics(term)
            Case Else
                context.Response.StatusCode = 404
                Return
        End Select
        context.Response.ContentType = "application/json"
        context.Response.Write(New JavaScriptSerializer().Serialize(table.Rows.Cast(Of DataRow)().Select(Function(row) New With {.value = row(0), .label = row(1)})))
    End Sub

End Class
