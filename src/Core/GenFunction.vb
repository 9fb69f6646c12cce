Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Shared helpers for the page code: a session check, script registration, fixed-format date
    ''' parsing and formatting, and appending to the log file.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>
        ''' Shared by all instances. Each caller creates its own GenFunction, so only a shared lock
        ''' stops two requests in the same process from appending to the log at once.
        ''' </summary>
        Private Shared ReadOnly _LogLock As New Object

        Public Sub CheckSession()
            Dim _Context As HttpContext = HttpContext.Current
            ' Convert.ToString turns a missing session value into "", so a missing UserCode and an
            ' empty one both send the user to the sign-in page.
            If String.IsNullOrEmpty(Convert.ToString(_Context.Session("UserCode"))) Then
                _Context.Response.Redirect(ConfigurationManager.AppSettings("SignInPage"))
            End If
        End Sub

        ''' <summary>Sends the script to the browser after this full or partial postback; with OnReady it waits for the page to load.</summary>
        Public Sub RunScript(ByVal Page As System.Web.UI.Page, ByVal Script As String, ByVal OnReady As Boolean)
            If OnReady Then
                ' Wrapping the script in jQuery's ready handler delays it until the document has
                ' loaded.
                Script = "$(function () {" & Script & "});"
            End If
            ' A new GUID key on each call means that several scripts registered in one request are
            ' all emitted, rather than later ones replacing earlier ones under the same key.
            System.Web.UI.ScriptManager.RegisterStartupScript(Page, Page.GetType(), Guid.NewGuid().ToString(), Script, True)
        End Sub

        Public Function ConvertToDate(ByVal DateText As String, ByRef Result As Date, ByVal Format As String) As Boolean
            ' The text must match Format exactly, read with the invariant culture. For example,
            ' "31/02/2026" with "dd/MM/yyyy" fails, and the function returns False with Result set
            ' to the default date.
            Return Date.TryParseExact(DateText, Format, CultureInfo.InvariantCulture, DateTimeStyles.None, Result)
        End Function

        Public Function GetDateString(ByVal Value As Date, ByVal Format As String) As String
            Return Value.ToString(Format, CultureInfo.InvariantCulture)
        End Function

        Public Sub AddToLogFile(ByVal Message As String, ByVal Ex As Exception, ByVal Source As String, ByVal Details As String)
            Dim _Path As String = HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFile"))
            SyncLock _LogLock
                ' CreateDirectory does nothing when the folder already exists. It runs inside the
                ' lock so that the first write of a fresh log cannot race another request.
                Directory.CreateDirectory(Path.GetDirectoryName(_Path))
                ' Each entry is the local timestamp, message, source and details on one line,
                ' followed by the exception's full text on the lines after it.
                File.AppendAllText(_Path, Date.Now.ToString("yyyy-MM-dd HH:mm:ss ") & Message & " " & Source & " " & Details & Environment.NewLine & Ex.ToString() & Environment.NewLine)
            End SyncLock
        End Sub

    End Class
End Namespace
