' Builds LINQ to SQL contexts for the INFOHRDB database and works out the connection string they
' use. ConnectionString resolves lazily: first the cached shared value, then the web application's
' "LinqToSQL" entry, then the decrypted "LinqToSQL" app setting. The result is kept for all later
' reads. CreateContext returns a fresh context on each call, while GetContext reuses one context
' per request or per thread.
#Region "Imports"
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Reflection
Imports System.Configuration
Imports System.Web
Imports CYRETOR.Encryption
Imports System.Data.SqlClient
Imports System.Web.HttpContext
#End Region

Partial Public Class INFOHRDBDataContext
    Inherits System.Data.Linq.DataContext

    ''' <summary>
    ''' Holds the reused context only when GetContext runs with no HttpContext; ThreadStatic gives
    ''' each thread its own copy.
    ''' </summary>
    <ThreadStatic()> Private Shared _dbctx As INFOHRDBDataContext

#Region "Constructors"
    Public Sub New()
        MyBase.New(ConnectionString)
    End Sub

    Public Sub New(ByVal connection As String)
        MyBase.New(connection, mappingSource)
    End Sub

    Public Sub New(ByVal connection As IDbConnection)
        MyBase.New(connection, mappingSource)
    End Sub

    Public Sub New(ByVal connection As String, ByVal mappingSource As MappingSource)
        MyBase.New(connection, mappingSource)
    End Sub

    Public Sub New(ByVal connection As IDbConnection, ByVal mappingSource As MappingSource)
        MyBase.New(connection, mappingSource)
    End Sub
#End Region

#Region "Connection String"
    ''' <summary>
    ''' Shared across all threads and requests once loaded; an empty or Nothing value means it has
    ''' not been loaded yet.
    ''' </summary>
    Private Shared constr As String

    ''' <summary>
    ''' Turns Nothing into "", so the emptiness checks below treat a missing value the same as an
    ''' empty one.
    ''' </summary>
    Private Shared Function SafeString(ByVal o As Object) As String

        Try
            Return Convert.ToString(o)
        Catch ex As Exception

            Return ""

        End Try

    End Function

    Private Shared ReadOnly Property WebContext() As System.Web.HttpContext
        Get
            Return System.Web.HttpContext.Current
        End Get
    End Property
    Public Shared Property ConnectionString() As String
        Get


            If SafeString(constr) = "" Then
                constr = Util.GetString(WebContext.Application("LinqToSQL"))
                If SafeString(constr) = "" Then
                    constr = ConfigurationManager.AppSettings("LinqToSQL")
                    ' The app setting holds the connection string encrypted, so it is decrypted
                    ' before being cached.
                    constr = CYRETOR.Encryption.SymCrypt.Decrypt(constr, "YOUR_ENCRYPTION_KEY")

                End If
            End If

            Return constr

        End Get
        Set(ByVal value As String)
            ' Setting "" or Nothing makes the next read load the value again.
            constr = value
        End Set
    End Property

    Public Shared Function CreateContext() As INFOHRDBDataContext
        Return New INFOHRDBDataContext(ConnectionString)
    End Function

    ''' <summary>
    ''' One instance per web request (per thread outside a request) is built on the first call there;
    ''' later ConnectionString changes don't reach it. CreateContext builds a new instance on every call.
    ''' </summary>
    Public Shared Function GetContext() As INFOHRDBDataContext

        Dim ctx As System.Web.HttpContext = WebContext
        If ctx IsNot Nothing Then
            ' TryCast yields Nothing when the item is missing or has another type, and a new
            ' context then replaces it.
            Dim reqCtx As INFOHRDBDataContext = TryCast(ctx.Items("INFOHRDBDataContext"), INFOHRDBDataContext)
            If reqCtx Is Nothing Then
                reqCtx = New INFOHRDBDataContext(ConnectionString)
                ctx.Items("INFOHRDBDataContext") = reqCtx
            End If
            Return reqCtx
        End If
        If _dbctx Is Nothing Then
            _dbctx = New INFOHRDBDataContext(ConnectionString)
        End If
        Return _dbctx
    End Function
#End Region

#Region "Logging"
    Protected Shared log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType)
#End Region
End Class
