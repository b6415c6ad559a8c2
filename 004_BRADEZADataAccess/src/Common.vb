Imports System
Imports Microsoft.VisualBasic
Imports System.Data.Linq
Imports System.Data.SqlClient
Imports System.Data.Linq.Mapping
Imports System.ComponentModel.DataAnnotations
Imports System.Configuration
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Web
Imports System.Globalization
Imports CYRETOR.Encryption

''' <summary>
''' Carries the display names, data types and Required rules for the fields of a vacation or
''' time-off request record. Each property is a plain get/set over its own private field, so all
''' behaviour comes from the DataAnnotations attributes read by whatever validates or renders this
''' type.
''' </summary>
Public Class HR_VACTIMEOFF_REQ_MetaData
    Private _VT_EMPNAME As String
    Private _VT_EMPNBR As Integer
    Private _VT_REASON As String
    Private _VT_FROM As Date
    Private _VT_TO As Date
    Private _VT_HRS As Nullable(Of Decimal)
    Private _VT_EMPCOMM As String
    Private _VT_SUPEREMAIL As String
    Private _RefeNo As Integer
    Private _VT_DAYSTOTAL As Integer
    Private _VT_TOTHRS As Nullable(Of Decimal)
    Private _REASON_DESC As String
    Private _VT_APPROVED As String
    Private _VT_SUPERCOMM As String
    Private _VT_EXCLUDE_WEEKEND As Boolean
    Private _VT_EXCLUDE_HOLIDAY As Boolean
    Private _VT_LUSER As String
    Private _VT_LDATE As Date
    Private _VT_LTIME As String

    ''' <summary>
    ''' Required on a String rejects Nothing and, by default, empty or whitespace-only text, so a
    ''' request without an employee name fails validation.
    ''' </summary>
    <Required(),
       Display(Name:="Employee Name"),
       DataType(DataType.Text)> _
    Public Property VT_EMPNAME() As String
        Get
            Return _VT_EMPNAME
        End Get
        Set(ByVal value As String)
            _VT_EMPNAME = value
        End Set
    End Property

    ''' <summary>
    ''' An Integer can never be Nothing, so Required is always satisfied here; a number that was
    ''' never set simply reads as 0.
    ''' </summary>
    <Required(),
       Display(Name:="Employee Number"),
       DataType(DataType.Text)> _
    Public Property VT_EMPNBR() As Integer
        Get
            Return _VT_EMPNBR
        End Get
        Set(ByVal value As Integer)
            _VT_EMPNBR = value
        End Set
    End Property

    <Required(),
       Display(Name:="Reason"),
       DataType(DataType.Text)> _
    Public Property VT_REASON() As String
        Get
            Return _VT_REASON
        End Get
        Set(ByVal value As String)
            _VT_REASON = value
        End Set
    End Property

    ''' <summary>
    ''' A Date is never Nothing, so Required is always met; an unset value is Date.MinValue.
    ''' </summary>
    <Required(),
       Display(Name:="From"),
       DataType(DataType.Date)> _
    Public Property VT_FROM() As Date
        Get
            Return _VT_FROM
        End Get
        Set(ByVal value As Date)
            _VT_FROM = value
        End Set
    End Property

    <Required(),
       Display(Name:="To"),
       DataType(DataType.Date)> _
    Public Property VT_TO() As Date
        Get
            Return _VT_TO
        End Get
        Set(ByVal value As Date)
            _VT_TO = value
        End Set
    End Property

    ''' <summary>
    ''' Being Nullable(Of Decimal), this is the one numeric field where Required can actually reject
    ''' a missing value.
    ''' </summary>
    <Required(),
       Display(Name:="Hours"),
       DataType(DataType.Text)> _
    Public Property VT_HRS() As Nullable(Of Decimal)
        Get
            Return _VT_HRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _VT_HRS = value
        End Set
    End Property

    <Display(Name:="Comments"),
       DataType(DataType.Text)> _
    Public Property VT_EMPCOMM() As String
        Get
            Return _VT_EMPCOMM
        End Get
        Set(ByVal value As String)
            _VT_EMPCOMM = value
        End Set
    End Property

    <Required(),
       Display(Name:="Supervisor"), _
       DataType(DataType.Text)> _
    Public Property VT_SUPEREMAIL() As String
        Get
            Return _VT_SUPEREMAIL
        End Get
        Set(ByVal value As String)
            _VT_SUPEREMAIL = value
        End Set
    End Property

    <Display(Name:="Reference"), _
       DataType(DataType.Text)> _
    Public Property RefeNo() As Integer
        Get
            Return _RefeNo
        End Get
        Set(ByVal value As Integer)
            _RefeNo = value
        End Set
    End Property

    <Display(Name:="Number of Day(s)"), _
       DataType(DataType.Text)> _
    Public Property VT_DAYSTOTAL() As Integer
        Get
            Return _VT_DAYSTOTAL
        End Get
        Set(ByVal value As Integer)
            _VT_DAYSTOTAL = value
        End Set
    End Property

    ''' <summary>
    ''' VT_TOTHRS is nullable and carries no Required, so it may stay Nothing while VT_HRS must be
    ''' supplied.
    ''' </summary>
    <Display(Name:="Total Hours"), _
      DataType(DataType.Text)> _
    Public Property VT_TOTHRS() As Nullable(Of Decimal)
        Get
            Return _VT_TOTHRS
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _VT_TOTHRS = value
        End Set
    End Property

    <Display(Name:="Reason"), _
      DataType(DataType.Text)> _
    Public Property REASON_DESC() As String
        Get
            Return _REASON_DESC
        End Get
        Set(ByVal value As String)
            _REASON_DESC = value
        End Set
    End Property

    <Display(Name:="Status"), _
     DataType(DataType.Text)> _
    Public Property VT_APPROVED() As String
        Get
            Return _VT_APPROVED
        End Get
        Set(ByVal value As String)
            _VT_APPROVED = value
        End Set
    End Property

    <Display(Name:="Supervisor Comments"), _
     DataType(DataType.Text)> _
    Public Property VT_SUPERCOMM() As String
        Get
            Return _VT_SUPERCOMM
        End Get
        Set(ByVal value As String)
            _VT_SUPERCOMM = value
        End Set
    End Property

    <Display(Name:="Exclude Weekends"), _
         DataType(DataType.Text)> _
    Public Property VT_EXCLUDE_WEEKEND() As Boolean
        Get
            Return _VT_EXCLUDE_WEEKEND
        End Get
        Set(ByVal value As Boolean)
            _VT_EXCLUDE_WEEKEND = value
        End Set
    End Property

    <Display(Name:="Exclude Holidays"), _
         DataType(DataType.Text)> _
    Public Property VT_EXCLUDE_HOLIDAY() As Boolean
        Get
            Return _VT_EXCLUDE_HOLIDAY
        End Get
        Set(ByVal value As Boolean)
            _VT_EXCLUDE_HOLIDAY = value
        End Set
    End Property

    <Display(Name:="Last User"), _
      DataType(DataType.Text)> _
    Public Property VT_LUSER() As String
        Get
            Return _VT_LUSER
        End Get
        Set(ByVal value As String)
            _VT_LUSER = value
        End Set
    End Property

    ''' <summary>
    ''' VT_LUSER, VT_LDATE and VT_LTIME carry no Required, so a record validates before these three
    ''' fields are filled in.
    ''' </summary>
    <Display(Name:="Last Modified"), _
       DataType(DataType.Date)> _
    Public Property VT_LDATE() As Date
        Get
            Return _VT_LDATE
        End Get
        Set(ByVal value As Date)
            _VT_LDATE = value
        End Set
    End Property

    <Display(Name:="Last Time"), _
       DataType(DataType.Text)> _
    Public Property VT_LTIME() As String
        Get
            Return _VT_LTIME
        End Get
        Set(ByVal value As String)
            _VT_LTIME = value
        End Set
    End Property


End Class

''' <summary>
''' Holds per-user and per-request values as simple properties. The setters for reason and names
''' store the value with each single quote doubled (' becomes ''), the form a quote takes inside a
''' SQL string literal. IDs, email, serial number and status are stored exactly as given.
''' </summary>
Public Class CommonInfo
    Private fname As String
    Private lname As String
    Private mname As String
    Private empid As String
    Private fullname As String
    Private userid As String
    Private empemail As String
    Private empstatus As String
    Private info As DataRow
    Private compno As String
    Private reason As String
    Private supervisorno As String
    Private vacationflag As String
    Private SerialNo As String
    Private curdate As String
    Private reqid As String
    Private reqstatus As String
    ''' <summary>
    ''' Holds whatever culture name the caller assigns; nothing in this class reads it.
    ''' </summary>
    Private cultureinfo As String

    Public Property SessionCultureInfo() As String
        Get
            Return cultureinfo
        End Get
        Set(ByVal value As String)
            cultureinfo = value
        End Set
    End Property

    Public Property RequestStatus() As String
        Get
            Return reqstatus
        End Get
        Set(ByVal value As String)
            reqstatus = value
        End Set
    End Property

    Public Property RequestID() As String
        Get
            Return reqid
        End Get
        Set(ByVal value As String)
            reqid = value
        End Set
    End Property

    Public Property RequestDateTime() As String
        Get
            Return curdate
        End Get
        Set(ByVal value As String)
            curdate = value
        End Set
    End Property

    Public Property SuperNo() As String
        Get
            Return supervisorno
        End Get

        Set(ByVal value As String)
            supervisorno = value
        End Set
    End Property

    Public Property CurUserID() As String
        Get
            Return userid
        End Get
        Set(ByVal value As String)
            userid = value
        End Set
    End Property

    Public Property CompanySerialNo() As String
        Get
            Return SerialNo
        End Get
        Set(ByVal value As String)
            SerialNo = value
        End Set
    End Property
    Public Property ReasonCode() As String
        Get
            Return reason
        End Get
        Set(ByVal value As String)
            ' A reason such as it's is stored as it''s, and the getter returns the doubled form.
            ' Assigning Nothing throws NullReferenceException, because Replace is called on the
            ' value.
            reason = value.Replace("'", "''")
        End Set
    End Property

    Public Property VFlag() As String
        Get
            Return vacationflag
        End Get
        Set(ByVal value As String)
            vacationflag = value
        End Set
    End Property

    Public Property CompanyNo() As String
        Get
            ' In VB a Nothing string compares equal to "", so both an unset and an empty company
            ' number yield "001". The getter also writes that default back into the field.
            If compno = "" Then
                compno = "001"
            End If
            Return compno
        End Get
        Set(ByVal value As String)
            compno = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps whatever DataRow the caller assigns, for example one returned by DBUtility.GetDataRow;
    ''' the row object itself is held, not a copy of its values.
    ''' </summary>
    Public Property EmpInfo() As DataRow
        Get
            Return info
        End Get
        Set(ByVal value As DataRow)
            info = value
        End Set
    End Property

    Public ReadOnly Property EmpFullName() As String
        Get
            ' Built from the already quote-doubled fields: last name O'Neil with first name Ann
            ' gives "O''Neil, Ann". When neither name is set, the result is ", ".
            Return lname & ", " & fname
        End Get
    End Property

    Public Property FirstName() As String
        Get
            Return fname
        End Get
        Set(ByVal value As String)
            ' Uses the same quote doubling as ReasonCode, so FirstName reads back the doubled text
            ' rather than the original.
            fname = value.Replace("'", "''")
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return lname
        End Get
        Set(ByVal value As String)
            lname = value.Replace("'", "''")
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            Return mname
        End Get
        Set(ByVal value As String)
            mname = value.Replace("'", "''")
        End Set
    End Property

    Public Property EMPNBR() As String
        Get
            Return empid
        End Get
        Set(ByVal value As String)
            empid = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return empemail
        End Get
        Set(ByVal value As String)
            empemail = value
        End Set
    End Property

End Class

''' <summary>
''' Extends CommonInfo with the date range, hours, shift, comments and supervisor details a request
''' carries; TimeRequest, VacationRequest and RequestApproval all build on it.
''' </summary>
Public Class RequestData
    Inherits CommonInfo
    Private fromdate As Date
    Private todate As Date
    ''' <summary>
    ''' The old dates, together with ROldReason, hold a second set of values alongside the current
    ''' ones; nothing in this class compares the two sets.
    ''' </summary>
    Private oldfromdate As Date
    Private oldtodate As Date
    Private hoursperday As Double
    Private shift As String
    Private timeoutstanding As String
    Private supervisorname As String
    Private supervisoremail As String
    Private comments As String
    Private incident As Boolean
    Private rdata As DataRow
    Private oldreason As String
    Private vdelflag As Boolean


    Public Property RDelFag() As Boolean
        Get
            Return vdelflag
        End Get
        Set(ByVal value As Boolean)
            vdelflag = value
        End Set
    End Property
    Public ReadOnly Property RSHoursPerPay() As String
        Get
            ' Formats with the en-US "N" pattern, giving two decimals and comma grouping whatever
            ' the server culture: 8 gives "8.00" and 1234.5 gives "1,234.50".
            Return hoursperday.ToString("N", New CultureInfo("en-US"))
        End Get
    End Property

    Public Property ROldReason() As String
        Get
            Return oldreason
        End Get
        Set(ByVal value As String)
            oldreason = value.Replace("'", "''")
        End Set
    End Property

    Public Property RIncident() As Boolean
        Get
            Return incident
        End Get
        Set(ByVal value As Boolean)
            incident = value
        End Set
    End Property

    Public Property RFromDate() As Date
        Get
            Return fromdate
        End Get
        Set(ByVal value As Date)
            fromdate = value
        End Set
    End Property
    Public Property RToDate() As Date
        Get
            Return todate
        End Get
        Set(ByVal value As Date)
            todate = value
        End Set
    End Property

    Public Property ROldFromDate() As Date
        Get
            Return oldfromdate
        End Get
        Set(ByVal value As Date)
            oldfromdate = value
        End Set
    End Property
    Public Property ROldToDate() As Date
        Get
            Return oldtodate
        End Get
        Set(ByVal value As Date)
            oldtodate = value
        End Set
    End Property

    Public Property RHourPerDay() As Double
        Get
            ' Round-trips the stored value through the same en-US "N" string, which rounds it to
            ' two decimals. A stored 7.456 reads back as 7.46, and 1234.567 reads back as 1234.57,
            ' because the en-US parse accepts the comma grouping.
            Return Convert.ToDouble(hoursperday.ToString("N", New CultureInfo("en-US")), New CultureInfo("en-US"))
        End Get
        Set(ByVal value As Double)
            hoursperday = value
        End Set
    End Property
    Public Property RShift() As String
        Get
            Return shift
        End Get
        Set(ByVal value As String)
            shift = value
        End Set
    End Property
    Public Property RTimeOutstanding() As Double
        Get
            ' The backing field is a String, so VB's implicit conversions turn the Double into
            ' text on set and parse it back into a Double on get.
            Return timeoutstanding
        End Get
        Set(ByVal value As Double)
            timeoutstanding = value
        End Set
    End Property
    Public Property REmpSupervisorName() As String
        Get
            Return supervisorname
        End Get
        Set(ByVal value As String)
            supervisorname = value.Replace("'", "''")
        End Set
    End Property
    Public Property REmpSupervisorEmail() As String
        Get
            Return supervisoremail
        End Get
        Set(ByVal value As String)
            supervisoremail = value.Replace("'", "''")
        End Set
    End Property
    Public Property REmpComments() As String
        Get
            Return comments
        End Get
        Set(ByVal value As String)
            comments = value.Replace("'", "''")
        End Set
    End Property

    ''' <summary>
    ''' Read-only view of the same quote-doubled comment text that REmpComments returns.
    ''' </summary>
    Public ReadOnly Property RSEmpComments() As String
        Get
            Return comments
        End Get
    End Property

End Class

''' <summary>
''' Adds a charge code, quote-doubled like the other free-text setters.
''' </summary>
Public Class TimeRequest
    Inherits RequestData
    Private chargecode As String



    Public Property TRChargeCode() As String
        Get
            Return chargecode
        End Get
        Set(ByVal value As String)
            chargecode = value.Replace("'", "''")
        End Set
    End Property

End Class

''' <summary>
''' Adds no members; it exposes exactly the RequestData properties under its own type name.
''' </summary>
Public Class VacationRequest
    Inherits RequestData
End Class

''' <summary>
''' Adds the supervisor alert flags and supervisor comments to the request data.
''' </summary>
Public Class RequestApproval
    Inherits RequestData
    ''' <summary>
    ''' These fields are Public, so callers can reach them directly as well as through the RA
    ''' properties. Writing supervisorcomments directly stores the text unchanged; only
    ''' RASupervisorComments doubles the quotes.
    ''' </summary>
    Public alertemp As Boolean
    Public alertsupervisor As Boolean
    Public supervisorcomments As String


    Public Property RAAlertEmployee() As Boolean
        Get
            Return alertemp
        End Get
        Set(ByVal value As Boolean)
            alertemp = value
        End Set
    End Property

    Public Property RAAlertSupervisor() As Boolean
        Get
            Return alertsupervisor
        End Get
        Set(ByVal value As Boolean)
            alertsupervisor = value
        End Set
    End Property

    Public Property RASupervisorComments() As String
        Get
            Return supervisorcomments
        End Get
        Set(ByVal value As String)
            supervisorcomments = value.Replace("'", "''")
        End Set
    End Property

End Class

''' <summary>
''' Runs stored procedures and plain SQL through an ADO.NET provider factory. Each call opens its
''' own connection from the stored connection string, loads the results into a DataTable and closes
''' the connection, so no connection stays open between calls.
''' </summary>
Public Class DBUtility
    Dim conn As DbConnection
    Dim cmd As DbCommand
    ''' <summary>
    ''' Each query method puts its current reader in this field and sets it back to Nothing once the
    ''' results are loaded.
    ''' </summary>
    Dim reader As DbDataReader
    Dim connectionString As String
    Dim factory As DbProviderFactory

    Private ReadOnly Property WebContext As HttpContext
        Get
            ' HttpContext.Current is Nothing outside an ASP.NET request, so the parameterless
            ' constructor works only while a request is live.
            Return HttpContext.Current
        End Get
    End Property

    Public Sub New()
        ' The Application-state value takes precedence; the app setting is read only when that
        ' lookup comes back empty.
        connectionString = Util.GetString(WebContext.Application("LinqToSQL"))
        If connectionString = "" Then
            connectionString = ConfigurationManager.AppSettings("LinqToSQL")
            ' The app setting holds the connection string in encrypted form, and it is passed
            ' through SymCrypt.Decrypt before any command uses it.
            connectionString = SymCrypt.Decrypt(connectionString, "YOUR_ENCRYPTION_KEY")
        End If
        ' All constructors except the one taking a provider name fix the SqlClient factory.
        factory = DbProviderFactories.GetFactory("System.Data.SqlClient")
    End Sub

    ''' <summary>
    ''' Reads the app setting directly, without HttpContext, so this constructor also works outside
    ''' a web request; with config False it throws instead of building an object.
    ''' </summary>
    Public Sub New(ByVal config As Boolean, ByVal Serial As String)
        If config Then
            connectionString = ConfigurationManager.AppSettings("LinqToSQL")
            connectionString = SymCrypt.Decrypt(connectionString, "YOUR_ENCRYPTION_KEY")
            factory = DbProviderFactories.GetFactory("System.Data.SqlClient")
        Else
            Throw New Exception("Connot create a DBUtility object")
        End If
    End Sub

    ''' <summary>
    ''' Uses the given connection string as-is, with no decryption.
    ''' </summary>
    Public Sub New(ByVal constr As String)
        connectionString = constr
        factory = DbProviderFactories.GetFactory("System.Data.SqlClient")
    End Sub

    ''' <summary>
    ''' The provider name must be registered with DbProviderFactories, or GetFactory throws.
    ''' </summary>
    Public Sub New(ByVal connectionString As String, ByVal connectionProviderName As String)
        Me.connectionString = connectionString
        factory = DbProviderFactories.GetFactory(connectionProviderName)
    End Sub

    ''' <summary>
    ''' Sends every Hashtable entry as a parameter, using the key text as the name and the raw value
    ''' as the value, so the provider infers each type. Passing Nothing for parameters throws when
    ''' the loop starts.
    ''' </summary>
    Public Function ExecuteSp(ByVal spName As String, ByVal parameters As Hashtable) As DataTable
        Using table As New DataTable
            Using conn As DbConnection = factory.CreateConnection()
                conn.ConnectionString = connectionString
                Using cmd As DbCommand = conn.CreateCommand()
                    For Each p As DictionaryEntry In parameters
                        Dim parameter As DbParameter = cmd.CreateParameter()
                        parameter.ParameterName = p.Key.ToString()
                        parameter.Value = p.Value
                        cmd.Parameters.Add(parameter)
                    Next

                    conn.Open()
                    cmd.Connection = conn
                    cmd.CommandText = spName
                    cmd.CommandType = CommandType.StoredProcedure
                    ' CloseConnection makes closing the reader also close the connection; if Load
                    ' throws, the enclosing Using still disposes the connection.
                    reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                    table.Load(reader)
                    reader.Close()
                    reader = Nothing
                End Using
            End Using
            Return (table)
        End Using
    End Function

    Public Function ParamToString(ByVal p As Hashtable) As String
        Dim s As String = ""
        Dim key As String
        For Each key In p.Keys
            ' Convert.ToString turns a Nothing value into "", so such an entry takes the Else
            ' branch and contributes just "key: ".
            If Convert.ToString(p(key)).IndexOf(",") > -1 Then
                s &= key & ": " & p(key).ToString().Replace(",", ", ")
            Else
                s &= key & ": " & p(key)
            End If
        Next
        Return (s)
    End Function


    ''' <summary>
    ''' Only these five names are read from the Hashtable by the four-argument ExecuteSp; any other
    ''' key passed to that overload is ignored.
    ''' </summary>
    Private _standardParams As String() = New String() {"@Serial", "@UserID", "@Empnbr", "@deptsec", "@IsDaily"}
    Public Function ExecuteSp(ByVal spName As String, ByVal parameters As Hashtable, ByRef rtnval As String, ByRef status As Integer) As DataTable
        Dim retVal As DataTable = Nothing
        Dim param, paramrtnval, paramresult As DbParameter

        Try
            Using table As New DataTable
                Using conn As DbConnection = factory.CreateConnection()
                    conn.ConnectionString = connectionString
                    Using cmd As DbCommand = conn.CreateCommand()
                        cmd.Connection = conn
                        cmd.CommandText = spName
                        cmd.CommandType = CommandType.StoredProcedure
                        Dim s As String
                        For Each s In _standardParams
                            param = cmd.CreateParameter()
                            param.ParameterName = s
                            ' Any value for which Util.GetString yields "" is sent as DBNull.
                            ' Every standard parameter is typed String, whatever the type of the
                            ' value.
                            param.Value = IIf(Util.GetString(parameters(s)) = "", DBNull.Value, parameters(s))
                            param.DbType = DbType.String
                            cmd.Parameters.Add(param)
                        Next
                        paramrtnval = cmd.CreateParameter()
                        paramrtnval.ParameterName = "@RetValue"
                        paramrtnval.Direction = ParameterDirection.ReturnValue
                        paramrtnval.DbType = DbType.Int32
                        cmd.Parameters.Add(paramrtnval)

                        paramresult = cmd.CreateParameter()
                        paramresult.ParameterName = "@Result"
                        paramresult.Direction = ParameterDirection.Output
                        paramresult.DbType = DbType.String
                        ' A variable-length output parameter needs a Size; @Result text longer
                        ' than 2000 characters comes back truncated.
                        paramresult.Size = 2000
                        cmd.Parameters.Add(paramresult)

                        conn.Open()
                        reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                        table.Load(reader)
                        ' Return and output parameter values are filled in only after the reader
                        ' is closed, so this Close must happen before status and rtnval are read.
                        reader.Close()

                        status = paramrtnval.Value
                        If status = 0 Then
                            rtnval = paramresult.Value
                        Else
                            rtnval = ""
                        End If

                        reader = Nothing
                    End Using
                End Using
                Return (table)
            End Using

        Catch ex As Exception
            ' Any failure becomes a plain Exception whose message carries the procedure name, the
            ' ParamToString text of the whole Hashtable, and the original message, stack trace and
            ' source. The original exception object is not attached.
            Throw New Exception(" Error in SP " & spName & " Paramerter: " & ParamToString(parameters) & " - " & ex.Message() & " - " & ex.StackTrace() & " - " & ex.Source())
        End Try

        Return (retVal)
    End Function

    Public Function ExecuteSp(ByVal spName As String) As DataTable
        ' An empty or Nothing name returns Nothing rather than an empty table, so callers must
        ' check for Nothing.
        If String.IsNullOrEmpty(spName) Then
            Return (Nothing)
        End If

        Using table As New DataTable
            Using conn As DbConnection = factory.CreateConnection()
                conn.ConnectionString = connectionString
                Using cmd As DbCommand = conn.CreateCommand()
                    conn.Open()
                    cmd.Connection = conn
                    cmd.CommandText = spName
                    cmd.CommandType = CommandType.StoredProcedure
                    reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                    table.Load(reader)
                    reader.Close()
                    reader = Nothing
                End Using
            End Using
            Return (table)
        End Using
    End Function

    ''' <summary>
    ''' Runs raw SQL text with no parameters, so any values are already embedded by the caller.
    ''' Returns the number of affected rows, or -1 for statements such as SELECT that change no
    ''' rows.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal sql As String) As Integer
        Dim retVal As Integer = 0
        Using conn As DbConnection = factory.CreateConnection()
            conn.ConnectionString = connectionString
            Using cmd As DbCommand = conn.CreateCommand()
                conn.Open()
                cmd.Connection = conn
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                retVal = cmd.ExecuteNonQuery()
            End Using
        End Using
        Return (retVal)
    End Function

    ''' <summary>
    ''' Returns the first column of the first row; it returns Nothing when there are no rows and
    ''' DBNull.Value when that cell is NULL.
    ''' </summary>
    Public Function ExecuteScalar(ByVal sql As String) As Object
        Dim retVal As Object
        Using conn As DbConnection = factory.CreateConnection()
            conn.ConnectionString = connectionString
            Using cmd As DbCommand = conn.CreateCommand()
                conn.Open()
                cmd.Connection = conn
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                retVal = cmd.ExecuteScalar()
            End Using
        End Using
        Return (retVal)
    End Function

    ''' <summary>
    ''' Returns the first row of the query, or Nothing when there are no rows. The row stays
    ''' attached to its DataTable, so its columns remain reachable by name.
    ''' </summary>
    Public Function GetDataRow(ByVal sql As String) As DataRow
        Dim table As DataTable = ExecuteReader(sql)
        If Not table Is Nothing AndAlso table.Rows.Count > 0 Then
            Return table.Rows(0)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Despite its name, this returns a fully loaded DataTable; the reader is closed before
    ''' returning, so the result stays usable after the connection is gone.
    ''' </summary>
    Public Function ExecuteReader(ByVal sql As String) As DataTable
        Using table As New DataTable
            Using conn As DbConnection = factory.CreateConnection()
                conn.ConnectionString = connectionString
                Using cmd As DbCommand = conn.CreateCommand()
                    conn.Open()
                    cmd.Connection = conn
                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text
                    reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                    table.Load(reader)
                    reader.Close()
                    reader = Nothing
                End Using
            End Using
            Return (table)
        End Using
    End Function
End Class


''' <summary>
''' VB does not inherit constructors, so this subclass can be built only from an explicit connection
''' string, and it always uses SqlClient.
''' </summary>
Public Class EntitlementInfo
    Inherits DBUtility

    Public Sub New(ByVal constr As String)
        MyBase.New(constr)
    End Sub
End Class
