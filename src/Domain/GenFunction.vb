Imports System.Globalization
Imports System.IO
Imports System.Net

Namespace Cylaza.Mediware.CAS.Domain

    Public Class GenFunction

        ''' <summary>Registers a script with the page's ScriptManager, so that it runs after a full
        ''' page load and after a partial postback alike; with bOnReady it waits for the document.</summary>
        Public Sub RunScript(ByVal oPage As Page, ByVal sScript As String, ByVal bOnReady As Boolean)
            ' Wrapping the script in $(document).ready needs jQuery on the page.
            If bOnReady Then sScript = "$(document).ready(function () { " & sScript & " });"
            ' A new Guid key each call stops a second script of the same request being dropped as
            ' a duplicate registration; True adds the script tags.
            ScriptManager.RegisterStartupScript(oPage, oPage.GetType(), Guid.NewGuid().ToString(), sScript, True)
        End Sub

        Public Sub AddToLogFile(ByVal sMessage As String, ByVal ex As Exception, ByVal sUser As String, ByVal sModule As String)
            ' The Log folder is under the application root; CreateDirectory does nothing when it
            ' already exists.
            Dim sFolder As String = Path.Combine(HttpRuntime.AppDomainAppPath, "Log")
            Directory.CreateDirectory(sFolder)
            ' Each call appends one line of time, user, module and message, followed by the
            ' exception's full text when there is one; AppendAllText creates the file on first
            ' use.
            File.AppendAllText(Path.Combine(sFolder, "ErrorLog.txt"), Now.ToString("dd/MM/yyyy HH:mm:ss") & " " & sUser & " " & sModule & " " & sMessage & vbCrLf & If(ex Is Nothing, "", ex.ToString() & vbCrLf))
        End Sub

        ''' <summary>Sends a request without a signed-in user to the sign-in page, which brings it back.</summary>
        Public Sub CheckSession()
            Dim oContext As HttpContext = HttpContext.Current
            If oContext.Session("UserCode") Is Nothing Then
                ' RawUrl is URL-encoded so its own query string survives inside ReturnUrl.
                ' Redirect ends the response, so nothing after the call runs for this request.
                oContext.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(oContext.Request.RawUrl))
            End If
        End Sub

        Public Sub ConvertToDate(ByVal sText As String, ByRef dtDate As Date, ByVal sFormat As String)
            ' On a failed parse, TryParseExact sets dtDate to Date.MinValue, so the caller's date
            ' is overwritten rather than kept.
            Date.TryParseExact(sText, sFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, dtDate)
        End Sub

        ''' <summary>Creates each level of sFolder under sFtpPath; a level that is already there is no failure.</summary>
        Public Function FtpCreateFolder(ByVal sFtpPath As String, ByVal sUser As String, ByVal sPassword As String, ByVal sFolder As String) As Boolean
            ' Removing the trailing "/" keeps the levels joined by a single "/".
            Dim sPath As String = sFtpPath.TrimEnd("/"c)
            Try
                ' Empty segments are dropped. For example, base "X/" and folder "a//b" give the
                ' requests "X/a" and then "X/a/b".
                For Each sPart As String In sFolder.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
                    sPath &= "/" & sPart
                    Dim oRequest As FtpWebRequest = CType(WebRequest.Create(sPath), FtpWebRequest)
                    oRequest.Method = WebRequestMethods.Ftp.MakeDirectory
                    oRequest.Credentials = New NetworkCredential(sUser, sPassword)
                    Try
                        ' A 550 reply (ActionNotTakenFileUnavailable) is taken to mean the level
                        ' exists, and the loop goes on to the next level.
                        oRequest.GetResponse().Close()
                    Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse AndAlso CType(ex.Response, FtpWebResponse).StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable
                        ' The folder exists already.
                    End Try
                Next
                Return True
            Catch ex As Exception
                ' Any other error stops at the level reached, which the log line shows as Path.
                ' Levels made before it stay in place.
                AddToLogFile("Method : FtpCreateFolder , Exception: " & ex.Message & " Path : " & sPath, ex, "", "")
                Return False
            End Try
        End Function

        Public Function FtpUploadFile(ByVal bytes As Byte(), ByVal sFullPath As String, ByVal sUser As String, ByVal sPassword As String) As Boolean
            Try
                Dim oRequest As FtpWebRequest = CType(WebRequest.Create(sFullPath), FtpWebRequest)
                oRequest.Method = WebRequestMethods.Ftp.UploadFile
                oRequest.Credentials = New NetworkCredential(sUser, sPassword)
                ' Nothing bytes throw here and give False like any other failure.
                oRequest.ContentLength = bytes.Length
                Using oStream As Stream = oRequest.GetRequestStream()
                    oStream.Write(bytes, 0, bytes.Length)
                End Using
                ' Reading and closing the response completes the upload; an error reply throws
                ' into the Catch block.
                oRequest.GetResponse().Close()
                Return True
            Catch ex As Exception
                AddToLogFile("Method : FtpUploadFile , Exception: " & ex.Message & " Path : " & sFullPath, ex, "", "")
                Return False
            End Try
        End Function

    End Class

End Namespace
