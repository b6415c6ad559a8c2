' Maps one row of the dbo.HR_SALARY_HISTORY table to a LINQ to SQL entity, with one private
' backing field and one public property for each column. When LINQ to SQL reads a row, it writes
' straight into the backing fields named by each column's Storage setting, so loading raises no
' notifications. Each property setter first compares the incoming value with the stored one. Only
' when they differ does it raise PropertyChanging, assign the field, and then raise
' PropertyChanged with the property's name. A DataContext that tracks the object needs that order
' to capture original values before they are overwritten, and data-bound views need the name to
' know what to refresh.
#Region "usings"

Imports System.Data.Linq.Mapping
Imports System.ComponentModel

#End Region

''' <summary>
''' The TableAttribute binds the class to the table in the dbo schema. The class holds no logic
''' relating one column to another, so no rule between columns is enforced on this type, such as
''' dates against salaries or codes against their companion table columns.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_SALARY_HISTORY")>
Public Class HR_SALARY_HISTORY
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' All instances of the class share this one object, so a setter allocates nothing for the
    ''' changing notification. It carries no particular property name, so a PropertyChanging
    ''' subscriber learns only that some column is about to change, not which one. PropertyChanged
    ''' is the event that names the column.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' String backing fields start as Nothing. Setters compare them with the static String.Equals,
    ''' which is ordinal and case-sensitive and treats two Nothing values as equal. Assigning "ab"
    ''' over "AB" therefore counts as a change, while assigning Nothing over Nothing does not.
    ''' </summary>
    Private _SH_COMPNO As String

    ''' <summary>
    ''' Nullable backing fields start with no value. Nullable.Equals returns True when neither side
    ''' has a value, False when exactly one side has one, and otherwise compares the underlying
    ''' values.
    ''' </summary>
    Private _SH_EMPNBR As System.Nullable(Of Integer)

    ''' <summary>
    ''' Nullable date fields are compared through DateTime equality, which looks only at ticks. Two
    ''' dates with the same ticks but a different Kind are equal, so such an assignment raises no
    ''' events and keeps the earlier Kind.
    ''' </summary>
    Private _SH_EDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' This field and _SH_ID are the only backing fields of a non-nullable value type. A fresh
    ''' instance therefore holds False here rather than having no value.
    ''' </summary>
    Private _SH_CURRENT As Boolean

    ''' <summary>
    ''' A new instance holds 0 until an insert is submitted and the generated identity is copied
    ''' back into this field.
    ''' </summary>
    Private _SH_ID As Integer

    Private _SH_SDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Decimal equality is numeric and ignores scale. If 1.5 is stored and 1.50 is assigned, the
    ''' setter sees no change, raises nothing, and keeps 1.5 with its original scale.
    ''' </summary>
    Private _SH_SALARY As System.Nullable(Of Decimal)

    Private _SH_SALCD As String

    Private _SH_WHRS As System.Nullable(Of Decimal)

    Private _SH_GRADE As String

    Private _SH_PAYP_TABLE As String

    Private _SH_PAYP As String

    Private _SH_SREAS_TABLE As String

    Private _SH_SREAS1 As String

    ''' <summary>
    ''' The three numbered groups of reason code, percentage and change amount are stored
    ''' independently. Nothing in this class calculates a percentage from an amount, or either one
    ''' from the salary.
    ''' </summary>
    Private _SH_SALPC1 As System.Nullable(Of Decimal)

    Private _SH_SALCHG1 As System.Nullable(Of Decimal)

    Private _SH_SREAS2 As String

    Private _SH_SALPC2 As System.Nullable(Of Decimal)

    Private _SH_SALCHG2 As System.Nullable(Of Decimal)

    Private _SH_SREAS3 As String

    Private _SH_SALPC3 As System.Nullable(Of Decimal)

    Private _SH_SALCHG3 As System.Nullable(Of Decimal)

    Private _SH_COMPA As System.Nullable(Of Decimal)

    Private _SH_NEXTDAT As System.Nullable(Of Date)

    Private _SH_JOB As String

    Private _SH_JOB_ID As System.Nullable(Of Integer)

    Private _SH_COMMENT As String

    Private _SH_COMMENT2 As String

    Private _SH_LDATE As System.Nullable(Of Date)

    Private _SH_LTIME As String

    Private _SH_LUSER As String

    Private _SH_BAND_TABL As String

    Private _SH_BAND As String

    Private _SH_MARKETLINE_TABL As String

    Private _SH_MARKETLINE As String

    Private _SH_COMPA_USER As String

    Private _SH_COMPA_DOLLAR As System.Nullable(Of Decimal)

    Private _SH_FISCALYEAR As System.Nullable(Of Integer)

    Private _SH_LDOLLARS As System.Nullable(Of Decimal)

    Private _SH_MDOLLARS As System.Nullable(Of Decimal)

    Private _SH_HDOLLARS As System.Nullable(Of Decimal)

    Private _SH_TRANSDATE As System.Nullable(Of Date)

    Private _SH_PAYROLL_ID As String

    Private _SH_SECTION_TABL As String

    Private _SH_SECTION As String

    Private _SH_GRID_TABL As String

    Private _SH_GRID As String

    Private _SH_PREMIUM As System.Nullable(Of Decimal)

    Private _SH_TOTAL As System.Nullable(Of Decimal)

    Private _SH_VGROUP As String

    Private _SH_VSTEP As String

    Private _SH_EDATE2 As System.Nullable(Of Date)

    Private _SH_SALARY2 As System.Nullable(Of Decimal)

    Private _SH_EDATE3 As System.Nullable(Of Date)

    Private _SH_SALARY3 As System.Nullable(Of Decimal)

    Private _SH_EDATE4 As System.Nullable(Of Date)

    Private _SH_SALARY4 As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Slot 1 is declared after slots 2 through 4. Declaration order has no effect on mapping,
    ''' because LINQ to SQL matches each column to its field through the Storage name, not by
    ''' position.
    ''' </summary>
    Private _SH_EDATE1 As System.Nullable(Of Date)

    Private _SH_SALARY1 As System.Nullable(Of Decimal)

    Private _SH_DETAILCODE_TABL As String

    Private _SH_DETAILCODE1 As String

    Private _SH_DETAILCODE2 As String

    Private _SH_DETAILCODE3 As String

    Private _SH_DETAILCODE4 As String

    ''' <summary>
    ''' This is the last backing field. Any new column needs its field, a mapped property, and a
    ''' matching Storage name all added together.
    ''' </summary>
    Private _SH_NFAC_SALARY As System.Nullable(Of Decimal)

    ''' <summary>
    ''' LINQ to SQL needs a public parameterless constructor to create an instance for each row it
    ''' reads. This one sets no defaults, so new objects start with Nothing, no value, False or 0 in
    ''' every field.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Because Storage names the field, LINQ to SQL bypasses this property when it loads rows. The
    ''' VarChar(3) limit is not checked by the setter: a longer string is stored unchanged and
    ''' reaches the database as is.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_COMPNO", DbType:="VarChar(3)")>
    Public Property SH_COMPNO As String
        Get
            Return Me._SH_COMPNO
        End Get
        Set(value As String)
            ' An equal value returns early without any event. Repeated assignments from a form
            ' that left the value untouched therefore stay silent, and bound views and the change
            ' tracker are not disturbed.
            If (String.Equals(Me._SH_COMPNO, value) = False) Then
                ' The changing notification must come before the assignment. A tracking
                ' DataContext takes its copy of the original values in response to it, so raising
                ' it after the field is overwritten would record the new value as the original and
                ' hide the edit.
                Me.SendPropertyChanging()
                Me._SH_COMPNO = value
                ' The string must match the property name exactly. Data binding looks the property
                ' up by this name, so a mismatch would leave bound controls showing a stale value
                ' even though the field changed.
                Me.SendPropertyChanged("SH_COMPNO")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_EMPNBR", DbType:="Int")>
    Public Property SH_EMPNBR As System.Nullable(Of Integer)
        Get
            Return Me._SH_EMPNBR
        End Get
        Set(value As System.Nullable(Of Integer))
            ' If the field holds no value and 42 is assigned, Equals returns False and both events
            ' fire. If the field already holds 42, nothing fires. Assigning Nothing over 42 also
            ' counts as a change.
            If (Me._SH_EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_EMPNBR = value
                Me.SendPropertyChanged("SH_EMPNBR")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_EDATE", DbType:="DateTime")>
    Public Property SH_EDATE As System.Nullable(Of Date)
        Get
            Return Me._SH_EDATE
        End Get
        Set(value As System.Nullable(Of Date))
            ' The comparison goes through the nullable wrapper, so clearing a stored date to
            ' Nothing is detected as a change just as setting a new date is.
            If (Me._SH_EDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_EDATE = value
                Me.SendPropertyChanged("SH_EDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The column is declared NOT NULL, and a Boolean cannot hold Nothing, so every insert sends a
    ''' value. That value is False unless the property was set.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_CURRENT", DbType:="Bit NOT NULL")>
    Public Property SH_CURRENT As Boolean
        Get
            Return Me._SH_CURRENT
        End Get
        Set(value As Boolean)
            ' Non-nullable value types are compared with the plain inequality operator instead of
            ' Equals. The result is the same: equal values raise no events.
            If (Me._SH_CURRENT <> value) Then
                Me.SendPropertyChanging()
                Me._SH_CURRENT = value
                Me.SendPropertyChanged("SH_CURRENT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsDbGenerated leaves this column out of the INSERT, and AutoSync.OnInsert makes LINQ to SQL
    ''' read the identity the database generated back into _SH_ID through the Storage field,
    ''' bypassing this setter. As the primary key, it is the value the DataContext uses to keep one
    ''' object per row.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property SH_ID As Integer
        Get
            Return Me._SH_ID
        End Get
        Set(value As Integer)
            ' Assigning the key through the property is an ordinary tracked change. A value set
            ' this way before an insert is not sent, because the column is database-generated.
            If (Me._SH_ID <> value) Then
                Me.SendPropertyChanging()
                Me._SH_ID = value
                Me.SendPropertyChanged("SH_ID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SDATE", DbType:="DateTime")>
    Public Property SH_SDATE As System.Nullable(Of Date)
        Get
            Return Me._SH_SDATE
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._SH_SDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SDATE = value
                Me.SendPropertyChanged("SH_SDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,4) allows four digits after the point and fourteen before it. The setter neither
    ''' rounds nor range-checks, so any such limit is applied only when the value reaches the
    ''' database.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALARY", DbType:="Decimal(18,4)")>
    Public Property SH_SALARY As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALARY
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALARY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALARY = value
                Me.SendPropertyChanged("SH_SALARY")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The column holds a single character. The setter accepts a string of any length, and case
    ''' matters when it decides whether the value changed.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALCD", DbType:="VarChar(1)")>
    Public Property SH_SALCD As String
        Get
            Return Me._SH_SALCD
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_SALCD, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALCD = value
                Me.SendPropertyChanged("SH_SALCD")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a nullable decimal with the same 18,4 precision as the salary column. No relation
    ''' between the two is calculated here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_WHRS", DbType:="Decimal(18,4)")>
    Public Property SH_WHRS As System.Nullable(Of Decimal)
        Get
            Return Me._SH_WHRS
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_WHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_WHRS = value
                Me.SendPropertyChanged("SH_WHRS")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_GRADE", DbType:="VarChar(2)")>
    Public Property SH_GRADE As String
        Get
            Return Me._SH_GRADE
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_GRADE, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_GRADE = value
                Me.SendPropertyChanged("SH_GRADE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The companion table-code column and the code column beside it are both VarChar(4) and set
    ''' independently. Nothing here checks that one is consistent with the other.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_PAYP_TABLE", DbType:="VarChar(4)")>
    Public Property SH_PAYP_TABLE As String
        Get
            Return Me._SH_PAYP_TABLE
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_PAYP_TABLE, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_PAYP_TABLE = value
                Me.SendPropertyChanged("SH_PAYP_TABLE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_PAYP", DbType:="VarChar(4)")>
    Public Property SH_PAYP As String
        Get
            Return Me._SH_PAYP
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_PAYP, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_PAYP = value
                Me.SendPropertyChanged("SH_PAYP")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SREAS_TABLE", DbType:="VarChar(4)")>
    Public Property SH_SREAS_TABLE As String
        Get
            Return Me._SH_SREAS_TABLE
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_SREAS_TABLE, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SREAS_TABLE = value
                Me.SendPropertyChanged("SH_SREAS_TABLE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each numbered reason slot has its own field and notification. Changing or clearing one slot
    ''' leaves the other slots and their amounts untouched.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SREAS1", DbType:="VarChar(4)")>
    Public Property SH_SREAS1 As String
        Get
            Return Me._SH_SREAS1
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_SREAS1, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SREAS1 = value
                Me.SendPropertyChanged("SH_SREAS1")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALPC1", DbType:="Decimal(18,4)")>
    Public Property SH_SALPC1 As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALPC1
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALPC1.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALPC1 = value
                Me.SendPropertyChanged("SH_SALPC1")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALCHG1", DbType:="Decimal(18,4)")>
    Public Property SH_SALCHG1 As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALCHG1
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALCHG1.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALCHG1 = value
                Me.SendPropertyChanged("SH_SALCHG1")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SREAS2", DbType:="VarChar(4)")>
    Public Property SH_SREAS2 As String
        Get
            Return Me._SH_SREAS2
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_SREAS2, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SREAS2 = value
                Me.SendPropertyChanged("SH_SREAS2")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALPC2", DbType:="Decimal(18,4)")>
    Public Property SH_SALPC2 As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALPC2
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALPC2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALPC2 = value
                Me.SendPropertyChanged("SH_SALPC2")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALCHG2", DbType:="Decimal(18,4)")>
    Public Property SH_SALCHG2 As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALCHG2
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALCHG2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALCHG2 = value
                Me.SendPropertyChanged("SH_SALCHG2")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SREAS3", DbType:="VarChar(4)")>
    Public Property SH_SREAS3 As String
        Get
            Return Me._SH_SREAS3
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_SREAS3, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SREAS3 = value
                Me.SendPropertyChanged("SH_SREAS3")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALPC3", DbType:="Decimal(18,4)")>
    Public Property SH_SALPC3 As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALPC3
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALPC3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALPC3 = value
                Me.SendPropertyChanged("SH_SALPC3")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALCHG3", DbType:="Decimal(18,4)")>
    Public Property SH_SALCHG3 As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALCHG3
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALCHG3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALCHG3 = value
                Me.SendPropertyChanged("SH_SALCHG3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SH_COMPA, SH_COMPA_USER and SH_COMPA_DOLLAR are separate columns. Setting one neither
    ''' recalculates nor clears the others.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_COMPA", DbType:="Decimal(18,4)")>
    Public Property SH_COMPA As System.Nullable(Of Decimal)
        Get
            Return Me._SH_COMPA
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_COMPA.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_COMPA = value
                Me.SendPropertyChanged("SH_COMPA")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_NEXTDAT", DbType:="DateTime")>
    Public Property SH_NEXTDAT As System.Nullable(Of Date)
        Get
            Return Me._SH_NEXTDAT
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._SH_NEXTDAT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_NEXTDAT = value
                Me.SendPropertyChanged("SH_NEXTDAT")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_JOB", DbType:="VarChar(6)")>
    Public Property SH_JOB As String
        Get
            Return Me._SH_JOB
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_JOB, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_JOB = value
                Me.SendPropertyChanged("SH_JOB")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The string job column and this integer job column are independent. Assigning one does not
    ''' update the other, so callers must set both if both are needed.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_JOB_ID", DbType:="Int")>
    Public Property SH_JOB_ID As System.Nullable(Of Integer)
        Get
            Return Me._SH_JOB_ID
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._SH_JOB_ID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_JOB_ID = value
                Me.SendPropertyChanged("SH_JOB_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The two comment columns allow 100 and 50 characters. Neither setter trims or shortens text
    ''' to fit.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_COMMENT", DbType:="VarChar(100)")>
    Public Property SH_COMMENT As String
        Get
            Return Me._SH_COMMENT
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_COMMENT, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_COMMENT = value
                Me.SendPropertyChanged("SH_COMMENT")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_COMMENT2", DbType:="VarChar(50)")>
    Public Property SH_COMMENT2 As String
        Get
            Return Me._SH_COMMENT2
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_COMMENT2, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_COMMENT2 = value
                Me.SendPropertyChanged("SH_COMMENT2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SH_LDATE, SH_LTIME and SH_LUSER are never filled in automatically when another property
    ''' changes. Any value they hold was assigned explicitly or loaded from the row.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_LDATE", DbType:="DateTime")>
    Public Property SH_LDATE As System.Nullable(Of Date)
        Get
            Return Me._SH_LDATE
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._SH_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_LDATE = value
                Me.SendPropertyChanged("SH_LDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This column is an eight-character string, not a time type. The setter does not parse or
    ''' validate its contents.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_LTIME", DbType:="VarChar(8)")>
    Public Property SH_LTIME As String
        Get
            Return Me._SH_LTIME
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_LTIME = value
                Me.SendPropertyChanged("SH_LTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_LUSER", DbType:="VarChar(25)")>
    Public Property SH_LUSER As String
        Get
            Return Me._SH_LUSER
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_LUSER = value
                Me.SendPropertyChanged("SH_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The band table code and band code are independent VarChar columns. The band column allows
    ''' three characters, while its companion table-code column allows four.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_BAND_TABL", DbType:="VarChar(4)")>
    Public Property SH_BAND_TABL As String
        Get
            Return Me._SH_BAND_TABL
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_BAND_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_BAND_TABL = value
                Me.SendPropertyChanged("SH_BAND_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_BAND", DbType:="VarChar(3)")>
    Public Property SH_BAND As String
        Get
            Return Me._SH_BAND
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_BAND, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_BAND = value
                Me.SendPropertyChanged("SH_BAND")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_MARKETLINE_TABL", DbType:="VarChar(4)")>
    Public Property SH_MARKETLINE_TABL As String
        Get
            Return Me._SH_MARKETLINE_TABL
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_MARKETLINE_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_MARKETLINE_TABL = value
                Me.SendPropertyChanged("SH_MARKETLINE_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_MARKETLINE", DbType:="VarChar(4)")>
    Public Property SH_MARKETLINE As String
        Get
            Return Me._SH_MARKETLINE
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_MARKETLINE, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_MARKETLINE = value
                Me.SendPropertyChanged("SH_MARKETLINE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_COMPA_USER", DbType:="VarChar(1)")>
    Public Property SH_COMPA_USER As String
        Get
            Return Me._SH_COMPA_USER
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_COMPA_USER, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_COMPA_USER = value
                Me.SendPropertyChanged("SH_COMPA_USER")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_COMPA_DOLLAR", DbType:="Decimal(18,4)")>
    Public Property SH_COMPA_DOLLAR As System.Nullable(Of Decimal)
        Get
            Return Me._SH_COMPA_DOLLAR
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_COMPA_DOLLAR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_COMPA_DOLLAR = value
                Me.SendPropertyChanged("SH_COMPA_DOLLAR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a nullable integer rather than a date, so no calendar conversion happens here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_FISCALYEAR", DbType:="Int")>
    Public Property SH_FISCALYEAR As System.Nullable(Of Integer)
        Get
            Return Me._SH_FISCALYEAR
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._SH_FISCALYEAR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_FISCALYEAR = value
                Me.SendPropertyChanged("SH_FISCALYEAR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SH_LDOLLARS, SH_MDOLLARS and SH_HDOLLARS are three separate decimal columns. No ordering
    ''' between them is enforced.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_LDOLLARS", DbType:="Decimal(18,4)")>
    Public Property SH_LDOLLARS As System.Nullable(Of Decimal)
        Get
            Return Me._SH_LDOLLARS
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_LDOLLARS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_LDOLLARS = value
                Me.SendPropertyChanged("SH_LDOLLARS")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_MDOLLARS", DbType:="Decimal(18,4)")>
    Public Property SH_MDOLLARS As System.Nullable(Of Decimal)
        Get
            Return Me._SH_MDOLLARS
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_MDOLLARS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_MDOLLARS = value
                Me.SendPropertyChanged("SH_MDOLLARS")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_HDOLLARS", DbType:="Decimal(18,4)")>
    Public Property SH_HDOLLARS As System.Nullable(Of Decimal)
        Get
            Return Me._SH_HDOLLARS
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_HDOLLARS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_HDOLLARS = value
                Me.SendPropertyChanged("SH_HDOLLARS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept separate from the other date columns. Nothing here derives it from them or checks it
    ''' against them.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_TRANSDATE", DbType:="DateTime")>
    Public Property SH_TRANSDATE As System.Nullable(Of Date)
        Get
            Return Me._SH_TRANSDATE
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._SH_TRANSDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_TRANSDATE = value
                Me.SendPropertyChanged("SH_TRANSDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Held as a string of up to fifteen characters. Leading zeros are kept, and change detection
    ''' compares it ordinally as text, not as a number.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_PAYROLL_ID", DbType:="VarChar(15)")>
    Public Property SH_PAYROLL_ID As String
        Get
            Return Me._SH_PAYROLL_ID
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_PAYROLL_ID, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_PAYROLL_ID = value
                Me.SendPropertyChanged("SH_PAYROLL_ID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SECTION_TABL", DbType:="VarChar(4)")>
    Public Property SH_SECTION_TABL As String
        Get
            Return Me._SH_SECTION_TABL
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_SECTION_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SECTION_TABL = value
                Me.SendPropertyChanged("SH_SECTION_TABL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The section value allows twenty characters, while its table-code column above allows four.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SECTION", DbType:="VarChar(20)")>
    Public Property SH_SECTION As String
        Get
            Return Me._SH_SECTION
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_SECTION, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SECTION = value
                Me.SendPropertyChanged("SH_SECTION")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_GRID_TABL", DbType:="VarChar(4)")>
    Public Property SH_GRID_TABL As String
        Get
            Return Me._SH_GRID_TABL
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_GRID_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_GRID_TABL = value
                Me.SendPropertyChanged("SH_GRID_TABL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The grid value allows ten characters. As with the other code pairs, the setter does not
    ''' check it against the grid table column.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_GRID", DbType:="VarChar(10)")>
    Public Property SH_GRID As String
        Get
            Return Me._SH_GRID
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_GRID, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_GRID = value
                Me.SendPropertyChanged("SH_GRID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Premium and total are independent columns. Setting the premium or the salary does not change
    ''' SH_TOTAL.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_PREMIUM", DbType:="Decimal(18,4)")>
    Public Property SH_PREMIUM As System.Nullable(Of Decimal)
        Get
            Return Me._SH_PREMIUM
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_PREMIUM.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_PREMIUM = value
                Me.SendPropertyChanged("SH_PREMIUM")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SH_TOTAL is stored, not calculated. Whatever value is assigned is what gets persisted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_TOTAL", DbType:="Decimal(18,4)")>
    Public Property SH_TOTAL As System.Nullable(Of Decimal)
        Get
            Return Me._SH_TOTAL
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_TOTAL.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_TOTAL = value
                Me.SendPropertyChanged("SH_TOTAL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SH_VGROUP and SH_VSTEP are four-character codes with no link enforced between them.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_VGROUP", DbType:="VarChar(4)")>
    Public Property SH_VGROUP As String
        Get
            Return Me._SH_VGROUP
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_VGROUP, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_VGROUP = value
                Me.SendPropertyChanged("SH_VGROUP")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_VSTEP", DbType:="VarChar(4)")>
    Public Property SH_VSTEP As String
        Get
            Return Me._SH_VSTEP
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_VSTEP, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_VSTEP = value
                Me.SendPropertyChanged("SH_VSTEP")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each numbered date column pairs by name with a salary column, but the pairs are stored
    ''' independently. A date can be set without its salary, and the other way round.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_EDATE2", DbType:="DateTime")>
    Public Property SH_EDATE2 As System.Nullable(Of Date)
        Get
            Return Me._SH_EDATE2
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._SH_EDATE2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_EDATE2 = value
                Me.SendPropertyChanged("SH_EDATE2")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALARY2", DbType:="Decimal(18,4)")>
    Public Property SH_SALARY2 As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALARY2
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALARY2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALARY2 = value
                Me.SendPropertyChanged("SH_SALARY2")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_EDATE3", DbType:="DateTime")>
    Public Property SH_EDATE3 As System.Nullable(Of Date)
        Get
            Return Me._SH_EDATE3
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._SH_EDATE3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_EDATE3 = value
                Me.SendPropertyChanged("SH_EDATE3")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALARY3", DbType:="Decimal(18,4)")>
    Public Property SH_SALARY3 As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALARY3
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALARY3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALARY3 = value
                Me.SendPropertyChanged("SH_SALARY3")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_EDATE4", DbType:="DateTime")>
    Public Property SH_EDATE4 As System.Nullable(Of Date)
        Get
            Return Me._SH_EDATE4
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._SH_EDATE4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_EDATE4 = value
                Me.SendPropertyChanged("SH_EDATE4")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALARY4", DbType:="Decimal(18,4)")>
    Public Property SH_SALARY4 As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALARY4
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALARY4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALARY4 = value
                Me.SendPropertyChanged("SH_SALARY4")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Slot 1's date and salary behave exactly like slots 2 through 4. Only their position in the
    ''' class differs.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_EDATE1", DbType:="DateTime")>
    Public Property SH_EDATE1 As System.Nullable(Of Date)
        Get
            Return Me._SH_EDATE1
        End Get
        Set(value As System.Nullable(Of Date))
            If (Me._SH_EDATE1.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_EDATE1 = value
                Me.SendPropertyChanged("SH_EDATE1")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_SALARY1", DbType:="Decimal(18,4)")>
    Public Property SH_SALARY1 As System.Nullable(Of Decimal)
        Get
            Return Me._SH_SALARY1
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_SALARY1.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_SALARY1 = value
                Me.SendPropertyChanged("SH_SALARY1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' One table-code column sits beside four detail-code columns. All five are VarChar(4) and each
    ''' is set independently.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_DETAILCODE_TABL", DbType:="VarChar(4)")>
    Public Property SH_DETAILCODE_TABL As String
        Get
            Return Me._SH_DETAILCODE_TABL
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_DETAILCODE_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_DETAILCODE_TABL = value
                Me.SendPropertyChanged("SH_DETAILCODE_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_DETAILCODE1", DbType:="VarChar(4)")>
    Public Property SH_DETAILCODE1 As String
        Get
            Return Me._SH_DETAILCODE1
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_DETAILCODE1, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_DETAILCODE1 = value
                Me.SendPropertyChanged("SH_DETAILCODE1")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_DETAILCODE2", DbType:="VarChar(4)")>
    Public Property SH_DETAILCODE2 As String
        Get
            Return Me._SH_DETAILCODE2
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_DETAILCODE2, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_DETAILCODE2 = value
                Me.SendPropertyChanged("SH_DETAILCODE2")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_DETAILCODE3", DbType:="VarChar(4)")>
    Public Property SH_DETAILCODE3 As String
        Get
            Return Me._SH_DETAILCODE3
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_DETAILCODE3, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_DETAILCODE3 = value
                Me.SendPropertyChanged("SH_DETAILCODE3")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_DETAILCODE4", DbType:="VarChar(4)")>
    Public Property SH_DETAILCODE4 As String
        Get
            Return Me._SH_DETAILCODE4
        End Get
        Set(value As String)
            If (String.Equals(Me._SH_DETAILCODE4, value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_DETAILCODE4 = value
                Me.SendPropertyChanged("SH_DETAILCODE4")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The final mapped column. It uses the same 18,4 decimal mapping and the same numeric change
    ''' test as the other salary columns.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SH_NFAC_SALARY", DbType:="Decimal(18,4)")>
    Public Property SH_NFAC_SALARY As System.Nullable(Of Decimal)
        Get
            Return Me._SH_NFAC_SALARY
        End Get
        Set(value As System.Nullable(Of Decimal))
            If (Me._SH_NFAC_SALARY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._SH_NFAC_SALARY = value
                Me.SendPropertyChanged("SH_NFAC_SALARY")
            End If
        End Set
    End Property

    ''' <summary>
    ''' In Visual Basic, RaiseEvent does nothing when no handler is attached. The entity therefore
    ''' works unchanged outside a DataContext or binding, with no null checks needed.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Every setter routes its pre-change notification through here. A subclass override that does
    ''' not call the base method stops the event, and with it the original-value capture that
    ''' tracking relies on.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' It passes the shared argument object, so no property name reaches the subscriber through
        ' this event.
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    ''' <summary>
    ''' Each call creates new event arguments carrying the name the setter passed. The bracketed
    ''' [String] is simply the String type.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
