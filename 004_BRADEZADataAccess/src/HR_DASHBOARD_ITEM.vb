''' <summary>
''' Maps dbo.HR_DASHBOARD_ITEM: a dashboard item and the formula (a SELECT, or a stored procedure when DB_ISSP) that computes it.
''' </summary>
<Table(Name:="dbo.HR_DASHBOARD_ITEM")> _
Public Class HR_DASHBOARD_ITEM
    Inherits BaseEntity

    ''' <summary>
    ''' Primary key of the row. LINQ to SQL finds the row to update or delete by this code. The
    ''' column is NOT NULL, so an item must have a code before it is submitted.
    ''' </summary>
    Private _DB_ITEMCODE As String

    Private _DB_ITEMNAME As String

    ''' <summary>
    ''' The formula text must fit in 4000 characters.
    ''' </summary>
    Private _DB_FORMULA As String

    ''' <summary>
    ''' The Bit column holds three states: Nothing is stored as NULL, which is a different state
    ''' from False.
    ''' </summary>
    Private _DB_ISSP As System.Nullable(Of Boolean)

    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_DB_ITEMCODE", DbType:="VarChar(30) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
    Public Property DB_ITEMCODE() As String
        Get
            Return Me._DB_ITEMCODE
        End Get
        Set(ByVal value As String)
            ' String.Equals with two arguments treats two Nothing values as equal, so setting
            ' Nothing over Nothing leaves the field untouched.
            If (String.Equals(Me._DB_ITEMCODE, value) = False) Then
                Me._DB_ITEMCODE = value
            End If
        End Set
    End Property

    <Column(Storage:="_DB_ITEMNAME", DbType:="VarChar(100)")> _
    Public Property DB_ITEMNAME() As String
        Get
            Return Me._DB_ITEMNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DB_ITEMNAME, value) = False) Then
                Me._DB_ITEMNAME = value
            End If
        End Set
    End Property

    <Column(Storage:="_DB_FORMULA", DbType:="VarChar(4000)")> _
    Public Property DB_FORMULA() As String
        Get
            Return Me._DB_FORMULA
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._DB_FORMULA, value) = False) Then
                Me._DB_FORMULA = value
            End If
        End Set
    End Property

    <Column(Storage:="_DB_ISSP", DbType:="Bit")> _
    Public Property DB_ISSP() As System.Nullable(Of Boolean)
        Get
            Return Me._DB_ISSP
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._DB_ISSP.Equals(value) = False) Then
                Me._DB_ISSP = value
            End If
        End Set
    End Property

End Class
