' Base class for entities. It holds an Id whose zero value marks an unsaved object through IsNew.
' It also holds a few display and bookkeeping values and a shared logger. Nothing here reads or
' writes storage.
Imports System.Web
Imports System.Reflection

Public MustInherit Class BaseEntity

    ''' <summary>
    ''' The logger is built once in the shared initializer. There the current method's declaring
    ''' type is BaseEntity, so every subclass logs under the BaseEntity name.
    ''' </summary>
    Protected Shared log As log4net.ILog = log4net.LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' HttpContext.Current is Nothing outside an ASP.NET request, so callers must check the result
    ''' before use.
    ''' </summary>
    Private Shared ReadOnly Property WebContext() As HttpContext
        Get
            Return HttpContext.Current
        End Get
    End Property

    Private m_Id As Integer

    Public Overridable Property Id() As Integer
        Get
            Return m_Id
        End Get
        Set(ByVal value As Integer)
            m_Id = value
        End Set
    End Property

    Private _rd As String
    Public Overridable Property REASON_DESC() As String
        Get
            Return _rd
        End Get
        Set(value As String)
            _rd = value
        End Set
    End Property
    Private _fn As String
    Public Overridable Property EMPLOYEE_FULLNAME() As String
        Get
            Return _fn
        End Get
        Set(value As String)
            _fn = value
        End Set
    End Property


    ''' <summary>
    ''' True only while Id still holds its default 0. For example, an entity with Id 5 reports
    ''' False.
    ''' </summary>
    Public ReadOnly Property IsNew() As Boolean
        Get
            Return (Id = 0)
        End Get
    End Property

    Private md As Date

    Public Property ModifiedDate() As Date
        Get
            Return md
        End Get
        Set(ByVal value As Date)
            md = value
        End Set
    End Property


    Private fldSum As Integer = 0
    Public Property SumOf() As Integer
        Get
            Return fldSum
        End Get
        Set(ByVal value As Integer)
            fldSum = value
        End Set
    End Property

    Private _state As Integer = 0
    Public Property ObjectState() As Integer
        Get
            Return _state
        End Get
        Set(ByVal value As Integer)
            _state = value
        End Set
    End Property

    Private _hrspd As Double = 0
    Public Property HoursPerDay() As Double
        Get
            Return _hrspd
        End Get
        Set(ByVal value As Double)
            _hrspd = value
        End Set
    End Property
    Public Property SerialNo() As String
        Get
            Return _SerialNo
        End Get
        Set(ByVal value As String)
            _SerialNo = value
        End Set
    End Property

    Private _SerialNo As String
    ''' <summary>
    ''' These are public fields, not properties, so they raise no change notification and start as
    ''' Nothing or False.
    ''' </summary>
    Public VacationYearStartAndEnd As String()
    Public DonotUseSchedule As Boolean
    Public DynamicMessage As String

End Class
