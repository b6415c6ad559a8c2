' Row classes of the functions and procedures INFOHRDBDataContext maps with a result type.

''' <summary>
''' A row of dbo.fn_Split: one piece of the split text and its position.
''' </summary>
Partial Public Class fn_SplitResult

    ''' <summary>
    ''' The position of the piece in the split text, nullable. Rows come back without a guaranteed
    ''' order, so callers sort on it, as the tests do when "a,b,c" gives a, b, c.
    ''' </summary>
    Private _Idx As System.Nullable(Of Integer)

    ''' <summary>
    ''' Up to 8000 characters, the largest VarChar short of MAX.
    ''' </summary>
    Private _Value As String

    ''' <summary>
    ''' The parameterless constructor lets LINQ to SQL create each row before it fills the fields.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_Idx", DbType:="Int")> _
    Public Property Idx() As System.Nullable(Of Integer)
        Get
            Return Me._Idx
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Unlike the table classes, these setters assign without comparing. LINQ to SQL fills
            ' result rows through the Storage field rather than through the setter.
            Me._Idx = value
        End Set
    End Property

    <Column(Storage:="_Value", DbType:="VarChar(8000)")> _
    Public Property Value() As String
        Get
            Return Me._Value
        End Get
        Set(ByVal value As String)
            Me._Value = value
        End Set
    End Property
End Class

''' <summary>
''' A row of dbo.spHR_getTurnOverRatioSup: active and terminated employees of the year and the turnover ratio.
''' </summary>
Partial Public Class spHR_getTurnOverRatioSupResult

    ''' <summary>
    ''' Every column of these result rows is nullable. A NULL from the procedure arrives as Nothing,
    ''' and reading Value on it throws, so check HasValue first.
    ''' </summary>
    Private _ActiveCount As System.Nullable(Of Integer)

    Private _TermCount As System.Nullable(Of Integer)

    ''' <summary>
    ''' Decimal(18,2) keeps two decimal places of the ratio.
    ''' </summary>
    Private _TurnOverRatio As System.Nullable(Of Decimal)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' ActiveCount and TermCount come from the same row as the ratio, so all three describe one
    ''' call.
    ''' </summary>
    <Column(Storage:="_ActiveCount", DbType:="Int")> _
    Public Property ActiveCount() As System.Nullable(Of Integer)
        Get
            Return Me._ActiveCount
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            Me._ActiveCount = value
        End Set
    End Property

    <Column(Storage:="_TermCount", DbType:="Int")> _
    Public Property TermCount() As System.Nullable(Of Integer)
        Get
            Return Me._TermCount
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            Me._TermCount = value
        End Set
    End Property

    <Column(Storage:="_TurnOverRatio", DbType:="Decimal(18,2)")> _
    Public Property TurnOverRatio() As System.Nullable(Of Decimal)
        Get
            Return Me._TurnOverRatio
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            Me._TurnOverRatio = value
        End Set
    End Property
End Class

''' <summary>
''' A row of dbo.spHR_getVACOuts: an employee's vacation entitlement, hours taken and hours outstanding.
''' </summary>
Partial Public Class spHR_getVACOutsResult

    ''' <summary>
    ''' The employee number as the procedure returns it. It is nullable, unlike the Integer key of
    ''' the table classes.
    ''' </summary>
    Private _EMPNBR As System.Nullable(Of Integer)

    ''' <summary>
    ''' The entitled, taken and outstanding amounts each carry two decimal places. Any relation
    ''' between them is computed by the procedure, not by this class.
    ''' </summary>
    Private _ENTITLED As System.Nullable(Of Decimal)

    Private _TAKEN As System.Nullable(Of Decimal)

    Private _OUTSTANDING As System.Nullable(Of Decimal)

    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_EMPNBR", DbType:="Int")> _
    Public Property EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._EMPNBR
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            Me._EMPNBR = value
        End Set
    End Property

    <Column(Storage:="_ENTITLED", DbType:="Decimal(18,2)")> _
    Public Property ENTITLED() As System.Nullable(Of Decimal)
        Get
            Return Me._ENTITLED
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            Me._ENTITLED = value
        End Set
    End Property

    <Column(Storage:="_TAKEN", DbType:="Decimal(18,2)")> _
    Public Property TAKEN() As System.Nullable(Of Decimal)
        Get
            Return Me._TAKEN
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            Me._TAKEN = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable like the other amounts, so a NULL outstanding arrives as Nothing, not zero.
    ''' </summary>
    <Column(Storage:="_OUTSTANDING", DbType:="Decimal(18,2)")> _
    Public Property OUTSTANDING() As System.Nullable(Of Decimal)
        Get
            Return Me._OUTSTANDING
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            Me._OUTSTANDING = value
        End Set
    End Property
End Class

''' <summary>
''' A row of dbo.spHR_getVACOutsCalc: the vacation outstanding with the requests still pending taken off.
''' </summary>
Partial Public Class spHR_getVACOutsCalcResult

    ''' <summary>
    ''' Has the same employee and OUTSTANDING columns as spHR_getVACOutsResult, plus PENDING and
    ''' AVAILABLE. The class does no arithmetic, so AVAILABLE is whatever the procedure sends.
    ''' </summary>
    Private _EMPNBR As System.Nullable(Of Integer)

    Private _OUTSTANDING As System.Nullable(Of Decimal)

    Private _PENDING As System.Nullable(Of Decimal)

    Private _AVAILABLE As System.Nullable(Of Decimal)

    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_EMPNBR", DbType:="Int")> _
    Public Property EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._EMPNBR
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            Me._EMPNBR = value
        End Set
    End Property

    <Column(Storage:="_OUTSTANDING", DbType:="Decimal(18,2)")> _
    Public Property OUTSTANDING() As System.Nullable(Of Decimal)
        Get
            Return Me._OUTSTANDING
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            Me._OUTSTANDING = value
        End Set
    End Property

    ''' <summary>
    ''' The amount of requests still pending, with two decimal places, as the procedure reports it.
    ''' </summary>
    <Column(Storage:="_PENDING", DbType:="Decimal(18,2)")> _
    Public Property PENDING() As System.Nullable(Of Decimal)
        Get
            Return Me._PENDING
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            Me._PENDING = value
        End Set
    End Property

    <Column(Storage:="_AVAILABLE", DbType:="Decimal(18,2)")> _
    Public Property AVAILABLE() As System.Nullable(Of Decimal)
        Get
            Return Me._AVAILABLE
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            Me._AVAILABLE = value
        End Set
    End Property
End Class

''' <summary>
''' A row of dbo.spHR_getVactimeOut: an approved vacation request of an employee.
''' </summary>
Partial Public Class spHR_getVactimeOutResult

    ''' <summary>
    ''' One row per request. EMPNAME comes from the procedure as text of up to 100 characters.
    ''' </summary>
    Private _EMPNBR As System.Nullable(Of Integer)

    Private _EMPNAME As String

    ''' <summary>
    ''' The from and to dates of the request. Both are nullable, so a missing date arrives as
    ''' Nothing rather than as a default date.
    ''' </summary>
    Private _FDATE As System.Nullable(Of Date)

    Private _TDATE As System.Nullable(Of Date)

    Private _HOURS As System.Nullable(Of Decimal)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A nullable employee number, so a row whose number is NULL still loads, with Nothing here.
    ''' </summary>
    <Column(Storage:="_EMPNBR", DbType:="Int")> _
    Public Property EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._EMPNBR
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            Me._EMPNBR = value
        End Set
    End Property

    <Column(Storage:="_EMPNAME", DbType:="VarChar(100)")> _
    Public Property EMPNAME() As String
        Get
            Return Me._EMPNAME
        End Get
        Set(ByVal value As String)
            Me._EMPNAME = value
        End Set
    End Property

    ''' <summary>
    ''' The dates map from DateTime, so they carry a time of day as well as a date.
    ''' </summary>
    <Column(Storage:="_FDATE", DbType:="DateTime")> _
    Public Property FDATE() As System.Nullable(Of Date)
        Get
            Return Me._FDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._FDATE = value
        End Set
    End Property

    <Column(Storage:="_TDATE", DbType:="DateTime")> _
    Public Property TDATE() As System.Nullable(Of Date)
        Get
            Return Me._TDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            Me._TDATE = value
        End Set
    End Property

    <Column(Storage:="_HOURS", DbType:="Decimal(18,2)")> _
    Public Property HOURS() As System.Nullable(Of Decimal)
        Get
            Return Me._HOURS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            Me._HOURS = value
        End Set
    End Property
End Class
