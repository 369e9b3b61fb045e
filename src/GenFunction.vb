Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

''' <summary>
''' Helpers shared by the lab pages: the session guard, client scripts, the error log and dates.
''' </summary>
Public Class GenFunction

    ''' <summary>Sends a request whose session has no signed-in user to the sign-in page.</summary>
    Public Sub CheckSession()
        Dim context As HttpContext = HttpContext.Current
        If Convert.ToString(context.Session("UserCode")) = "" Then
            context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
        End If
    End Sub

    ''' <summary>
    ''' Registers a script with the page's ScriptManager under a key of its own, so that every call
    ''' runs, on full and on partial postbacks: as a startup script (after the controls exist) when
    ''' startup is True, else as a client script block.
    ''' </summary>
    Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal startup As Boolean)
        Dim key As String = Guid.NewGuid().ToString("N")
        If startup Then
            ScriptManager.RegisterStartupScript(page, page.GetType(), key, script, True)
        Else
            ScriptManager.RegisterClientScriptBlock(page, page.GetType(), key, script, True)
        End If
    End Sub

    ''' <summary>Appends the message and the exception to the day's log file under App_Data.</summary>
    Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal source As String, ByVal detail As String)
        Dim folder As String = Hosting.HostingEnvironment.MapPath("~/App_Data")
        Directory.CreateDirectory(folder)
        File.AppendAllText(Path.Combine(folder, "Log_" & DateTime.Now.ToString("yyyyMMdd", CultureInfo.InvariantCulture) & ".txt"),
                           DateTime.Now.ToString("HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & " " & source & " " & detail & Environment.NewLine & Convert.ToString(ex) & Environment.NewLine)
    End Sub

    ''' <summary>Parses text written exactly in the given format; False when it is not.</summary>
    Public Function ConvertToDate(ByVal text As String, ByRef value As Date, ByVal format As String) As Boolean
        Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
    End Function

    Public Function GetDateString(ByVal value As Date, ByVal format As String) As String
        Return value.ToString(format, CultureInfo.InvariantCulture)
    End Function

End Class
