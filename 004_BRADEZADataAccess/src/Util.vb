' Static helpers for a web application. They include converters that turn any conversion failure
' into an empty string or zero, a logging switch read from session, configuration and query
' string, and a builder for the application's base address from the current request and the
' ApplicationRoot setting.
Imports System.Web
Imports System.Configuration

Public Class Util

    Public Shared Function SafeString(ByVal o As Object) As String
        Try
            Return Convert.ToString(o)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Convert.ToInt32 returns 0 for Nothing and rounds doubles to the nearest even integer (2.5
    ''' gives 2, 3.5 gives 4). DBNull, text such as "12.7" and values beyond Int32 throw and come
    ''' back as 0, so 0 cannot tell a failure from a real zero.
    ''' </summary>
    Public Shared Function GetInt(ByVal o As Object) As Integer
        Try
            Return Convert.ToInt32(o)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Shared Function GetDouble(ByVal o As Object) As Double
        Try
            Return Convert.ToDouble(o)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Shared Function GetString(ByVal o As Object) As String
        Try
            Return Convert.ToString(o).Trim()
        Catch ex As Exception
            Return ""
        End Try
    End Function


    Public Shared ReadOnly Property IsLoggingEnabled() As Boolean
        Get
            Dim dbLog As Boolean = False
            ' Must run inside a request with session state, since this read sits outside the Try;
            ' a value already in session decides the result.
            If HttpContext.Current.Session("Log") <> Nothing Then
                Return Convert.ToBoolean(HttpContext.Current.Session("Log"))
            Else
                Try
                    Dim strLog As String = ConfigurationSettings.AppSettings("Logging")
                    If strLog IsNot Nothing Then
                        If strLog.ToLower().Trim().Equals("on") Then
                            dbLog = True
                        Else
                            ' Reached only when the Logging setting exists and is not "on". Any
                            ' non-empty Log query value turns logging on and stores True in
                            ' session, so later calls in that session return True.
                            If HttpContext.Current.Request.QueryString("Log") <> "" Then
                                dbLog = True
                                HttpContext.Current.Session("Log") = dbLog
                            Else
                                dbLog = False
                            End If
                        End If
                    Else
                        dbLog = False
                    End If
                Catch ex As Exception
                    dbLog = False
                End Try
            End If
            Return dbLog
        End Get
    End Property

    Public Shared ReadOnly Property CurrentPath() As String
        Get
            Try
                Dim url As String = HttpContext.Current.Request.Url.ToString()
                Dim webProtocal As String = "http://"
                If url.ToLower().IndexOf("https://") > -1 Then
                    webProtocal = "https://"
                End If
                ' Keeps only the host part, with any port, before the first slash, then appends
                ' ApplicationRoot with its slashes removed. Host "host" with root "/App/" gives
                ' "host/App". A root of "/" gives "host/", whose trailing slash is stripped below,
                ' leaving "host".
                url = url.Replace("http://", "").Replace("https://", "").Split("/"c)(0)
                url = url + "/" + ConfigurationManager.AppSettings("ApplicationRoot").Replace("/", "")
                url = url.Replace("//", "")
                If ConfigurationManager.AppSettings("ApplicationRoot").Length = 1 Then
                    url = url.Remove(url.LastIndexOf("/"), 1)
                End If
                Return String.Format("{0}{1}", webProtocal, url)
            Catch ex As Exception
                ' Any failure, such as a missing ApplicationRoot setting, surfaces as this
                ' exception with the cause as its inner exception.
                Throw New InvalidOperationException("Unable to build the application base path from the request address and the ApplicationRoot setting.", ex)
            End Try
        End Get
    End Property

End Class
