''' <summary>
''' Maps dbo.HR_DASHEMPLIST_WRK, the dashboard's work list of employees, shaped like HR_EMPLIST_WRK.
''' </summary>
<Table(Name:="dbo.HR_DASHEMPLIST_WRK")> _
Public Class HR_DASHEMPLIST_WRK
    Inherits BaseEntity

    ''' <summary>
    ''' A three-character company code. It is not part of the key, so two rows are never told apart
    ''' by it.
    ''' </summary>
    Private _TT_COMPNO As String

    ''' <summary>
    ''' An Integer, not nullable, so a new row holds 0 here until it is set. Together with TT_WRKEMP
    ''' it forms the key, so one employee number can appear once for each TT_WRKEMP value. For
    ''' example, employee 11900 under two different TT_WRKEMP values gives two rows.
    ''' </summary>
    Private _TT_EMPNBR As Integer

    Private _TT_FNAME As String

    Private _TT_SURNAME As String

    ''' <summary>
    ''' Nullable because the DateTime column allows NULL; check HasValue before reading Value.
    ''' </summary>
    Private _TT_DOH As System.Nullable(Of Date)

    ''' <summary>
    ''' The second part of the composite key and NOT NULL, so every row needs a value of up to 25
    ''' characters.
    ''' </summary>
    Private _TT_WRKEMP As String

    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_TT_COMPNO", DbType:="VarChar(3)")> _
    Public Property TT_COMPNO() As String
        Get
            Return Me._TT_COMPNO
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TT_COMPNO, value) = False) Then
                Me._TT_COMPNO = value
            End If
        End Set
    End Property

    <Column(Storage:="_TT_EMPNBR", DbType:="Int NOT NULL", IsPrimaryKey:=True)> _
    Public Property TT_EMPNBR() As Integer
        Get
            Return Me._TT_EMPNBR
        End Get
        Set(ByVal value As Integer)
            ' Integer.Equals compares values, so assigning the number the field already holds is
            ' skipped.
            If (Me._TT_EMPNBR.Equals(value) = False) Then
                Me._TT_EMPNBR = value
            End If
        End Set
    End Property

    <Column(Storage:="_TT_FNAME", DbType:="VarChar(40)")> _
    Public Property TT_FNAME() As String
        Get
            Return Me._TT_FNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TT_FNAME, value) = False) Then
                Me._TT_FNAME = value
            End If
        End Set
    End Property

    <Column(Storage:="_TT_SURNAME", DbType:="VarChar(40)")> _
    Public Property TT_SURNAME() As String
        Get
            Return Me._TT_SURNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TT_SURNAME, value) = False) Then
                Me._TT_SURNAME = value
            End If
        End Set
    End Property

    <Column(Storage:="_TT_DOH", DbType:="DateTime")> _
    Public Property TT_DOH() As System.Nullable(Of Date)
        Get
            Return Me._TT_DOH
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            ' Nullable Equals is true when neither side has a value, so Nothing over Nothing is
            ' skipped as well.
            If (Me._TT_DOH.Equals(value) = False) Then
                Me._TT_DOH = value
            End If
        End Set
    End Property

    <Column(Storage:="_TT_WRKEMP", DbType:="VarChar(25) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
    Public Property TT_WRKEMP() As String
        Get
            Return Me._TT_WRKEMP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TT_WRKEMP, value) = False) Then
                Me._TT_WRKEMP = value
            End If
        End Set
    End Property

End Class
