''' <summary>Helpers the pages share: the session check, the error log and the startup scripts.</summary>
Public Class GenFunction

    ''' <summary>Sends a request whose session holds nothing to the sign-in page, with this page as ReturnUrl.</summary>
    Public Sub CheckSession()
        If HttpContext.Current.Session.Count = 0 Then
            HttpContext.Current.Response.Redirect(FormsAuthentication.LoginUrl & "?ReturnUrl=" & HttpUtility.UrlEncode(HttpContext.Current.Request.RawUrl))
        End If
    End Sub

    ''' <summary>Appends a dated line to App_Data/Error.log.</summary>
    Public Sub AddToLogFile(ByVal Message As String, ByVal Ex As Exception, ByVal Info1 As String, ByVal Info2 As String)
        Dim _line As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message & " " & Info1 & " " & Info2 & " " & If(Ex Is Nothing, "", Ex.ToString.Replace(Environment.NewLine, " "))
        File.AppendAllText(HttpContext.Current.Server.MapPath("~/App_Data/Error.log"), _line & Environment.NewLine)
    End Sub

    ''' <summary>Registers a script that runs when the page loads, after full and partial postbacks alike.</summary>
    Public Sub RunScript(ByVal Page As Page, ByVal Script As String, ByVal AddScriptTags As Boolean)
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), Guid.NewGuid().ToString(), Script, AddScriptTags)
    End Sub
End Class
