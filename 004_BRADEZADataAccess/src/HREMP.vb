' Maps each row of the dbo.HREMP table onto an HREMP object for LINQ to SQL, with one CLR property
' per column and two extra members that no column backs. Every mapped property names its private
' field in Storage, so LINQ to SQL fills that field directly when it reads a row and loading
' raises no events. Code that sets a public property instead goes through a setter that compares
' old and new values and, only on a real change, raises PropertyChanging, writes the field, then
' raises PropertyChanged with the property's name. A DataContext that tracks the object listens to
' PropertyChanging to copy its original values before the first edit, so that order of steps is
' what lets changes be found and written back on submit. ED_EMPNBR is the single primary key, and
' every instance shares one empty-name changing argument object.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

''' <summary>
''' Binds the class to dbo.HREMP. LINQ to SQL reads and writes only members that carry a Column
''' attribute, so IsMyEmployee and FULL_NAME exist only in memory and never reach the table.
''' </summary>
<Table(Name:="dbo.HREMP")> _
Public Class HREMP
    Inherits BaseEntity
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Has no Column attribute, so every object built by a query or by New starts with False here.
    ''' Any other value must be set by calling code after the rows are loaded, and it is lost when
    ''' the object is discarded.
    ''' </summary>
    Private _IsMyEmployee As Boolean

    ''' <summary>
    ''' A plain get/set with no comparison and no events, unlike every mapped property below.
    ''' Setting it neither marks the object as modified for a DataContext nor notifies bound
    ''' listeners, so a grid showing this flag does not refresh by itself.
    ''' </summary>
    Public Property IsMyEmployee() As Boolean
        Get
            Return Me._IsMyEmployee

        End Get
        Set(ByVal value As Boolean)
            Me._IsMyEmployee = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilt on every read from ED_SURNAME and ED_FNAME, with no backing field. Because it is
    ''' unmapped, a LINQ to SQL query that filters or sorts on it inside the database has no SQL
    ''' translation for it; such work has to happen after the rows are in memory.
    ''' </summary>
    Public ReadOnly Property FULL_NAME As String
        Get
            ' With both operands typed String, + compiles to String.Concat, which treats Nothing
            ' as an empty string. So ED_SURNAME "X" with ED_FNAME "Y" gives "X, Y", a missing
            ' first name gives "X, ", and both missing give ", ", with no exception. The two name
            ' setters raise PropertyChanged only under their own names, so a listener bound to
            ' FULL_NAME gets no event when either part changes.
            Return ED_SURNAME + ", " + ED_FNAME
        End Get
    End Property

    ''' <summary>
    ''' Created once for the whole type and reused by every PropertyChanging raise on every
    ''' instance. Its PropertyName is fixed at construction, so one object can serve all of them.
    ''' Listeners cannot learn from it which property is about to change; they only learn that one
    ''' is.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' LINQ to SQL needs a public parameterless constructor so it can create one instance per row
    ''' before writing the Storage fields. Until a value is set, every field holds its type default:
    ''' Nothing for strings and nullables, False for Boolean, 0 for ED_EMPNBR.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Raised just before a mapped field is overwritten. A DataContext that tracks this object
    ''' subscribes here so it can copy the current values before the first change; without this
    ''' event it could not tell later which columns differ.
    ''' </summary>
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raised after the field already holds the new value, carrying the property's name, for data
    ''' binding and any other listener that needs to react.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Overridable so a subclass can add work that runs before any mapped field changes. Every
    ''' mapped setter calls this first, so an override that throws stops the assignment and leaves
    ''' the old value in place.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden delegate field that VB creates for the
        ' PropertyChanging event. It stays Nothing until something subscribes, so an object that
        ' nobody tracks or binds skips the raise entirely.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            ' Sends the shared empty-name arguments, not the name of the property being set; the
            ' name reaches listeners only through PropertyChanged afterwards.
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Each mapped setter calls this after writing its field and passes the property name as a
    ''' string literal. Renaming a property without changing that literal would send an outdated
    ''' name to bindings, which match on the exact text.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        ' PropertyChangedEvent is the compiler-made backing delegate for PropertyChanged. Testing
        ' it first avoids building event arguments for objects that nobody observes.
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            ' New arguments are built on each raise because, unlike the changing case, the
            ' property name differs from one setter to the next.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Storage field for ED_COMPNO. LINQ to SQL writes this field directly while loading a row,
    ''' which is why loading a row raises no change events and does not mark the object as modified.
    ''' </summary>
    Private _ED_COMPNO As String

    ''' <summary>
    ''' A VarChar(3) column holds at most three non-Unicode characters. Neither the setter nor the
    ''' mapping checks length, so a longer value passes here and is left for the database to deal
    ''' with when changes are submitted.
    ''' </summary>
    <Column(Storage:="_ED_COMPNO", DbType:="VarChar(3)")> _
    Public Property ED_COMPNO() As String
        Get
            Return Me._ED_COMPNO
        End Get
        Set(ByVal value As String)
            ' String.Equals(String, String) is ordinal, case-sensitive and accepts Nothing on
            ' either side. Nothing against Nothing counts as equal and raises nothing. Nothing
            ' against "", or "a" against "A", counts as a change and raises both events. Every
            ' string setter below uses this same test.
            If (String.Equals(Me._ED_COMPNO, value) = False) Then
                ' Raised before the write so a tracking DataContext can copy the value as it was.
                ' If this call came after the assignment, that copy would already hold the new
                ' value and the change would not be found on submit.
                Me.SendPropertyChanging()
                ' Writes the field, not the property, so the setter is not entered again and the
                ' events fire once per real change.
                Me._ED_COMPNO = value
                ' The literal has to match the property name exactly, because bindings and
                ' listeners compare on that text.
                Me.SendPropertyChanged("ED_COMPNO")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Storage field for ED_DEPTNO. Like every string field here it starts as Nothing, and LINQ to
    ''' SQL sends Nothing as NULL because the column type does not say NOT NULL.
    ''' </summary>
    Private _ED_DEPTNO As String

    ''' <summary>
    ''' Holds up to seven non-Unicode characters, for example "ABC1234". An eighth character is not
    ''' cut off by the mapping.
    ''' </summary>
    <Column(Storage:="_ED_DEPTNO", DbType:="VarChar(7)")> _
    Public Property ED_DEPTNO() As String
        Get
            Return Me._ED_DEPTNO
        End Get
        Set(ByVal value As String)
            ' Writing the value the field already holds, such as "D1" over "D1", leaves the setter
            ' here with no events. Repeated writes from a form therefore do not mark an unchanged
            ' object as modified.
            If (String.Equals(Me._ED_DEPTNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DEPTNO = value
                Me.SendPropertyChanged("ED_DEPTNO")
            End If
        End Set
    End Property

    Private _ED_DIV As String

    ''' <summary>
    ''' Up to four non-Unicode characters. Trailing spaces count in the ordinal test above, so "AB"
    ''' and "AB  " differ in memory even where the database would compare them as equal.
    ''' </summary>
    <Column(Storage:="_ED_DIV", DbType:="VarChar(4)")> _
    Public Property ED_DIV() As String
        Get
            Return Me._ED_DIV
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_DIV, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DIV = value
                Me.SendPropertyChanged("ED_DIV")
            End If
        End Set
    End Property

    Private _ED_LOC_TABL As String

    ''' <summary>
    ''' The first of many columns whose names end in _TABL. Every one of them is VarChar(4) and is
    ''' declared just before a column with the same name minus that suffix. The class links each
    ''' pair only by name; there is no Association attribute, and no lookup happens in this code.
    ''' </summary>
    <Column(Storage:="_ED_LOC_TABL", DbType:="VarChar(4)")> _
    Public Property ED_LOC_TABL() As String
        Get
            Return Me._ED_LOC_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_LOC_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LOC_TABL = value
                Me.SendPropertyChanged("ED_LOC_TABL")
            End If
        End Set
    End Property

    Private _ED_LOC As String

    ''' <summary>
    ''' Value column paired by name with ED_LOC_TABL. It holds up to ten non-Unicode characters, so
    ''' it is wider than its four-character partner.
    ''' </summary>
    <Column(Storage:="_ED_LOC", DbType:="VarChar(10)")> _
    Public Property ED_LOC() As String
        Get
            Return Me._ED_LOC
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_LOC, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LOC = value
                Me.SendPropertyChanged("ED_LOC")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A non-nullable Integer, so a newly constructed object carries 0 as its key until code
    ''' assigns a real number.
    ''' </summary>
    Private _ED_EMPNBR As Integer

    ''' <summary>
    ''' IsPrimaryKey makes this column the row identity. Within one DataContext, two queries that
    ''' return the same ED_EMPNBR hand back the same tracked instance, and updates and deletes find
    ''' the row by this value. Int NOT NULL matches the CLR Integer range, -2147483648 to
    ''' 2147483647.
    ''' </summary>
    <Column(Storage:="_ED_EMPNBR", DbType:="Int NOT NULL", IsPrimaryKey:=True)> _
    Public Property ED_EMPNBR() As Integer
        Get
            Return Me._ED_EMPNBR
        End Get
        Set(ByVal value As Integer)
            ' Plain Integer comparison with no null case: 0 to 0 is no change, and 0 to 5 raises
            ' both events. LINQ to SQL does not let the key of an already tracked object change,
            ' so assigning a new value after loading fails at submit, not here.
            If ((Me._ED_EMPNBR = value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EMPNBR = value
                Me.SendPropertyChanged("ED_EMPNBR")
            End If
        End Set
    End Property

    Private _ED_PAYROLL_ID As String

    ''' <summary>
    ''' Fifteen non-Unicode characters. It is a separate text column from the integer key ED_EMPNBR,
    ''' so the two can hold unrelated values.
    ''' </summary>
    <Column(Storage:="_ED_PAYROLL_ID", DbType:="VarChar(15)")> _
    Public Property ED_PAYROLL_ID() As String
        Get
            Return Me._ED_PAYROLL_ID
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PAYROLL_ID, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PAYROLL_ID = value
                Me.SendPropertyChanged("ED_PAYROLL_ID")
            End If
        End Set
    End Property

    Private _ED_TITLE As String

    ''' <summary>
    ''' Four-character VarChar. Like other short codes here, "" and Nothing are different values,
    ''' both in the setter test and in what gets stored.
    ''' </summary>
    <Column(Storage:="_ED_TITLE", DbType:="VarChar(4)")> _
    Public Property ED_TITLE() As String
        Get
            Return Me._ED_TITLE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_TITLE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_TITLE = value
                Me.SendPropertyChanged("ED_TITLE")
            End If
        End Set
    End Property

    Private _ED_SURNAME As String

    ''' <summary>
    ''' NVarChar(40) holds up to forty Unicode characters, so accented and non-Latin letters survive
    ''' the round trip; VarChar columns elsewhere in this class do not promise that.
    ''' </summary>
    <Column(Storage:="_ED_SURNAME", DbType:="NVarChar(40)")> _
    Public Property ED_SURNAME() As String
        Get
            Return Me._ED_SURNAME
        End Get
        Set(ByVal value As String)
            ' Changing the surname raises PropertyChanged for ED_SURNAME only. FULL_NAME reads
            ' this value but receives no event of its own.
            If (String.Equals(Me._ED_SURNAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SURNAME = value
                Me.SendPropertyChanged("ED_SURNAME")
            End If
        End Set
    End Property

    Private _ED_FNAME As String

    ''' <summary>
    ''' Second part of FULL_NAME, after the comma and space. Also NVarChar(40), so it has the same
    ''' Unicode reach and length limit as the surname.
    ''' </summary>
    <Column(Storage:="_ED_FNAME", DbType:="NVarChar(40)")> _
    Public Property ED_FNAME() As String
        Get
            Return Me._ED_FNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_FNAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_FNAME = value
                Me.SendPropertyChanged("ED_FNAME")
            End If
        End Set
    End Property

    Private _ED_ADDR1 As String

    ''' <summary>
    ''' First of two forty-character Unicode text columns with identical mapping; nothing in the
    ''' class requires the first to be filled before the second.
    ''' </summary>
    <Column(Storage:="_ED_ADDR1", DbType:="NVarChar(40)")> _
    Public Property ED_ADDR1() As String
        Get
            Return Me._ED_ADDR1
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ADDR1, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ADDR1 = value
                Me.SendPropertyChanged("ED_ADDR1")
            End If
        End Set
    End Property

    Private _ED_ADDR2 As String

    ''' <summary>
    ''' Same shape as ED_ADDR1. Each of the two columns raises its own change events.
    ''' </summary>
    <Column(Storage:="_ED_ADDR2", DbType:="NVarChar(40)")> _
    Public Property ED_ADDR2() As String
        Get
            Return Me._ED_ADDR2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ADDR2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ADDR2 = value
                Me.SendPropertyChanged("ED_ADDR2")
            End If
        End Set
    End Property

    Private _ED_CITY As String

    ''' <summary>
    ''' Unicode like the name columns, but limited to thirty characters rather than forty.
    ''' </summary>
    <Column(Storage:="_ED_CITY", DbType:="NVarChar(30)")> _
    Public Property ED_CITY() As String
        Get
            Return Me._ED_CITY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_CITY, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_CITY = value
                Me.SendPropertyChanged("ED_CITY")
            End If
        End Set
    End Property

    Private _ED_PROV As String

    ''' <summary>
    ''' Ten Unicode characters. This and ED_PROVEMP share exactly the same mapping, yet they are
    ''' separate columns with independent values.
    ''' </summary>
    <Column(Storage:="_ED_PROV", DbType:="NVarChar(10)")> _
    Public Property ED_PROV() As String
        Get
            Return Me._ED_PROV
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PROV, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PROV = value
                Me.SendPropertyChanged("ED_PROV")
            End If
        End Set
    End Property

    Private _ED_PROVEMP As String

    ''' <summary>
    ''' Mapped identically to ED_PROV; changing one never touches the other.
    ''' </summary>
    <Column(Storage:="_ED_PROVEMP", DbType:="NVarChar(10)")> _
    Public Property ED_PROVEMP() As String
        Get
            Return Me._ED_PROVEMP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PROVEMP, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PROVEMP = value
                Me.SendPropertyChanged("ED_PROVEMP")
            End If
        End Set
    End Property

    Private _ED_COUNTRY As String

    ''' <summary>
    ''' Unlike the neighbouring city and province columns, this one is VarChar, not NVarChar, so
    ''' characters outside the database's code page may not be stored as entered.
    ''' </summary>
    <Column(Storage:="_ED_COUNTRY", DbType:="VarChar(10)")> _
    Public Property ED_COUNTRY() As String
        Get
            Return Me._ED_COUNTRY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_COUNTRY, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_COUNTRY = value
                Me.SendPropertyChanged("ED_COUNTRY")
            End If
        End Set
    End Property

    Private _ED_UIC As String

    ''' <summary>
    ''' Two non-Unicode characters at most.
    ''' </summary>
    <Column(Storage:="_ED_UIC", DbType:="VarChar(2)")> _
    Public Property ED_UIC() As String
        Get
            Return Me._ED_UIC
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_UIC, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_UIC = value
                Me.SendPropertyChanged("ED_UIC")
            End If
        End Set
    End Property

    Private _ED_WCB As String

    ''' <summary>
    ''' VarChar(1) holds a single character. "" is a real value distinct from Nothing: "" is stored
    ''' as an empty string, Nothing as NULL, and moving between the two raises both events.
    ''' </summary>
    <Column(Storage:="_ED_WCB", DbType:="VarChar(1)")> _
    Public Property ED_WCB() As String
        Get
            Return Me._ED_WCB
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_WCB, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_WCB = value
                Me.SendPropertyChanged("ED_WCB")
            End If
        End Set
    End Property

    Private _ED_CPP As String

    ''' <summary>
    ''' Another one-character code with the same "" versus Nothing rule as ED_WCB.
    ''' </summary>
    <Column(Storage:="_ED_CPP", DbType:="VarChar(1)")> _
    Public Property ED_CPP() As String
        Get
            Return Me._ED_CPP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_CPP, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_CPP = value
                Me.SendPropertyChanged("ED_CPP")
            End If
        End Set
    End Property

    Private _ED_PENSION As String

    ''' <summary>
    ''' One-character code. Assigning "YES" is accepted in memory; only the first character fits the
    ''' column.
    ''' </summary>
    <Column(Storage:="_ED_PENSION", DbType:="VarChar(1)")> _
    Public Property ED_PENSION() As String
        Get
            Return Me._ED_PENSION
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PENSION, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PENSION = value
                Me.SendPropertyChanged("ED_PENSION")
            End If
        End Set
    End Property

    Private _ED_PCODE As String

    ''' <summary>
    ''' Fifteen non-Unicode characters, kept as text, so spaces and letters are stored exactly as
    ''' entered.
    ''' </summary>
    <Column(Storage:="_ED_PCODE", DbType:="VarChar(15)")> _
    Public Property ED_PCODE() As String
        Get
            Return Me._ED_PCODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PCODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PCODE = value
                Me.SendPropertyChanged("ED_PCODE")
            End If
        End Set
    End Property

    Private _ED_PHONE As String

    ''' <summary>
    ''' Twenty-five characters of text, not a number, so leading zeros and separators are kept as
    ''' entered, and two values that differ only in formatting, such as "555-0100" and "5550100",
    ''' count as a change.
    ''' </summary>
    <Column(Storage:="_ED_PHONE", DbType:="VarChar(25)")> _
    Public Property ED_PHONE() As String
        Get
            Return Me._ED_PHONE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PHONE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PHONE = value
                Me.SendPropertyChanged("ED_PHONE")
            End If
        End Set
    End Property

    Private _ED_EMP_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_EMP, following the _TABL naming seen on ED_LOC_TABL.
    ''' </summary>
    <Column(Storage:="_ED_EMP_TABL", DbType:="VarChar(4)")> _
    Public Property ED_EMP_TABL() As String
        Get
            Return Me._ED_EMP_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EMP_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EMP_TABL = value
                Me.SendPropertyChanged("ED_EMP_TABL")
            End If
        End Set
    End Property

    Private _ED_EMP As String

    ''' <summary>
    ''' Same width as its _TABL partner: four characters each.
    ''' </summary>
    <Column(Storage:="_ED_EMP", DbType:="VarChar(4)")> _
    Public Property ED_EMP() As String
        Get
            Return Me._ED_EMP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EMP, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EMP = value
                Me.SendPropertyChanged("ED_EMP")
            End If
        End Set
    End Property

    Private _ED_SEX As String

    ''' <summary>
    ''' Single non-Unicode character. Comparison is case-sensitive, so "m" over "M" counts as a
    ''' change.
    ''' </summary>
    <Column(Storage:="_ED_SEX", DbType:="VarChar(1)")> _
    Public Property ED_SEX() As String
        Get
            Return Me._ED_SEX
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_SEX, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SEX = value
                Me.SendPropertyChanged("ED_SEX")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable(Of Date), so Nothing stands for a NULL column, and HasValue tells a missing date
    ''' apart from any real one.
    ''' </summary>
    Private _ED_DOB As System.Nullable(Of Date)

    ''' <summary>
    ''' SQL Server datetime starts at a much later year than Date.MinValue. An unset date should
    ''' therefore stay Nothing, because sending Date.MinValue fails when changes are submitted.
    ''' </summary>
    <Column(Storage:="_ED_DOB", DbType:="DateTime")> _
    Public Property ED_DOB() As System.Nullable(Of Date)
        Get
            Return Me._ED_DOB
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            ' Nullable.Equals treats two Nothing values as equal, and one set value against
            ' Nothing as different. Two set values compare by ticks only, so values that differ
            ' only in DateTimeKind count as equal and raise no events.
            If (Me._ED_DOB.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DOB = value
                Me.SendPropertyChanged("ED_DOB")
            End If
        End Set
    End Property

    Private _ED_SIN As String

    ''' <summary>
    ''' Text column of up to 25 non-Unicode characters. The setter stores whatever string it gets,
    ''' in whatever format.
    ''' </summary>
    <Column(Storage:="_ED_SIN", DbType:="VarChar(25)")> _
    Public Property ED_SIN() As String
        Get
            Return Me._ED_SIN
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_SIN, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SIN = value
                Me.SendPropertyChanged("ED_SIN")
            End If
        End Set
    End Property

    Private _ED_MSTAT As String

    ''' <summary>
    ''' One-character code, mapped like the other VarChar(1) columns.
    ''' </summary>
    <Column(Storage:="_ED_MSTAT", DbType:="VarChar(1)")> _
    Public Property ED_MSTAT() As String
        Get
            Return Me._ED_MSTAT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_MSTAT, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_MSTAT = value
                Me.SendPropertyChanged("ED_MSTAT")
            End If
        End Set
    End Property

    Private _ED_DOH As System.Nullable(Of Date)

    ''' <summary>
    ''' SQL Server datetime keeps time to roughly a three-millisecond step. A value written with
    ''' finer milliseconds can read back slightly different, and setting the read-back value over
    ''' the original then counts as a change.
    ''' </summary>
    <Column(Storage:="_ED_DOH", DbType:="DateTime")> _
    Public Property ED_DOH() As System.Nullable(Of Date)
        Get
            Return Me._ED_DOH
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_DOH.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DOH = value
                Me.SendPropertyChanged("ED_DOH")
            End If
        End Set
    End Property

    Private _ED_ECONT As String

    ''' <summary>
    ''' Twenty-five non-Unicode characters. This column has a numbered counterpart, ED_ECONT2, with
    ''' the same width.
    ''' </summary>
    <Column(Storage:="_ED_ECONT", DbType:="VarChar(25)")> _
    Public Property ED_ECONT() As String
        Get
            Return Me._ED_ECONT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ECONT, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ECONT = value
                Me.SendPropertyChanged("ED_ECONT")
            End If
        End Set
    End Property

    Private _ED_ENBR As String

    ''' <summary>
    ''' Twenty-five characters, matched in width by ED_ENBR2 further down.
    ''' </summary>
    <Column(Storage:="_ED_ENBR", DbType:="VarChar(25)")> _
    Public Property ED_ENBR() As String
        Get
            Return Me._ED_ENBR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ENBR, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ENBR = value
                Me.SendPropertyChanged("ED_ENBR")
            End If
        End Set
    End Property

    Private _ED_ECONT2 As String

    ''' <summary>
    ''' Second column of the numbered set, mapped exactly like ED_ECONT.
    ''' </summary>
    <Column(Storage:="_ED_ECONT2", DbType:="VarChar(25)")> _
    Public Property ED_ECONT2() As String
        Get
            Return Me._ED_ECONT2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ECONT2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ECONT2 = value
                Me.SendPropertyChanged("ED_ECONT2")
            End If
        End Set
    End Property

    Private _ED_ENBR2 As String

    ''' <summary>
    ''' Mapped exactly like ED_ENBR.
    ''' </summary>
    <Column(Storage:="_ED_ENBR2", DbType:="VarChar(25)")> _
    Public Property ED_ENBR2() As String
        Get
            Return Me._ED_ENBR2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ENBR2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ENBR2 = value
                Me.SendPropertyChanged("ED_ENBR2")
            End If
        End Set
    End Property

    Private _ED_RELATE2 As String

    ''' <summary>
    ''' Twenty characters, the same width as ED_RELATE, which appears much later in the class.
    ''' </summary>
    <Column(Storage:="_ED_RELATE2", DbType:="VarChar(20)")> _
    Public Property ED_RELATE2() As String
        Get
            Return Me._ED_RELATE2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_RELATE2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_RELATE2 = value
                Me.SendPropertyChanged("ED_RELATE2")
            End If
        End Set
    End Property

    Private _ED_ORG_TABL As String

    ''' <summary>
    ''' Four-character column paired by name with ED_ORG, which is also four characters.
    ''' </summary>
    <Column(Storage:="_ED_ORG_TABL", DbType:="VarChar(4)")> _
    Public Property ED_ORG_TABL() As String
        Get
            Return Me._ED_ORG_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ORG_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ORG_TABL = value
                Me.SendPropertyChanged("ED_ORG_TABL")
            End If
        End Set
    End Property

    Private _ED_ORG As String

    ''' <summary>
    ''' Same width as ED_ORG_TABL.
    ''' </summary>
    <Column(Storage:="_ED_ORG", DbType:="VarChar(4)")> _
    Public Property ED_ORG() As String
        Get
            Return Me._ED_ORG
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ORG, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ORG = value
                Me.SendPropertyChanged("ED_ORG")
            End If
        End Set
    End Property

    Private _ED_INTEL As String

    ''' <summary>
    ''' Ten non-Unicode characters.
    ''' </summary>
    <Column(Storage:="_ED_INTEL", DbType:="VarChar(10)")> _
    Public Property ED_INTEL() As String
        Get
            Return Me._ED_INTEL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_INTEL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_INTEL = value
                Me.SendPropertyChanged("ED_INTEL")
            End If
        End Set
    End Property

    Private _ED_DDI As String

    ''' <summary>
    ''' Single character. Nothing and "" are stored differently, as for every VarChar(1) column
    ''' here.
    ''' </summary>
    <Column(Storage:="_ED_DDI", DbType:="VarChar(1)")> _
    Public Property ED_DDI() As String
        Get
            Return Me._ED_DDI
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_DDI, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DDI = value
                Me.SendPropertyChanged("ED_DDI")
            End If
        End Set
    End Property

    Private _ED_DEPOSIT As String

    ''' <summary>
    ''' Single-character column that opens a set of six (ED_DEPOSIT, ED_BANK, ED_BRANCH, ED_ACCOUNT,
    ''' ED_AMTDEPOSIT, ED_PCDEPOSIT), repeated with suffixes 2 and 3 using the same types and
    ''' widths.
    ''' </summary>
    <Column(Storage:="_ED_DEPOSIT", DbType:="VarChar(1)")> _
    Public Property ED_DEPOSIT() As String
        Get
            Return Me._ED_DEPOSIT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_DEPOSIT, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DEPOSIT = value
                Me.SendPropertyChanged("ED_DEPOSIT")
            End If
        End Set
    End Property

    Private _ED_BANK As String

    ''' <summary>
    ''' Eight non-Unicode characters, held as text so leading zeros are kept.
    ''' </summary>
    <Column(Storage:="_ED_BANK", DbType:="VarChar(8)")> _
    Public Property ED_BANK() As String
        Get
            Return Me._ED_BANK
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BANK, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BANK = value
                Me.SendPropertyChanged("ED_BANK")
            End If
        End Set
    End Property

    Private _ED_BRANCH As String

    ''' <summary>
    ''' Ten characters of text. Like ED_BANK, comparing values is by exact characters, so "0012" and
    ''' "12" differ.
    ''' </summary>
    <Column(Storage:="_ED_BRANCH", DbType:="VarChar(10)")> _
    Public Property ED_BRANCH() As String
        Get
            Return Me._ED_BRANCH
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BRANCH, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BRANCH = value
                Me.SendPropertyChanged("ED_BRANCH")
            End If
        End Set
    End Property

    Private _ED_ACCOUNT As String

    ''' <summary>
    ''' Twenty-five characters of text.
    ''' </summary>
    <Column(Storage:="_ED_ACCOUNT", DbType:="VarChar(25)")> _
    Public Property ED_ACCOUNT() As String
        Get
            Return Me._ED_ACCOUNT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ACCOUNT, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ACCOUNT = value
                Me.SendPropertyChanged("ED_ACCOUNT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable(Of Decimal), so Nothing (NULL) is kept apart from 0; setting 0 where the field held
    ''' Nothing counts as a change.
    ''' </summary>
    Private _ED_AMTDEPOSIT As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4) keeps four digits after the point and up to fourteen before it, so the largest
    ''' magnitude is 99999999999999.9999. A value with more decimal places, such as 1.23456, cannot
    ''' be kept exactly in this column.
    ''' </summary>
    <Column(Storage:="_ED_AMTDEPOSIT", DbType:="Decimal(18,4)")> _
    Public Property ED_AMTDEPOSIT() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_AMTDEPOSIT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            ' Decimal equality is by numeric value, so 1.5 set over a loaded 1.5000 counts as
            ' equal; no events fire and the field keeps the loaded scale.
            If (Me._ED_AMTDEPOSIT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_AMTDEPOSIT = value
                Me.SendPropertyChanged("ED_AMTDEPOSIT")
            End If
        End Set
    End Property

    Private _ED_PCDEPOSIT As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Same Decimal(18,4) mapping as ED_AMTDEPOSIT. Nothing in this class links the two columns or
    ''' checks one against the other.
    ''' </summary>
    <Column(Storage:="_ED_PCDEPOSIT", DbType:="Decimal(18,4)")> _
    Public Property ED_PCDEPOSIT() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_PCDEPOSIT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_PCDEPOSIT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PCDEPOSIT = value
                Me.SendPropertyChanged("ED_PCDEPOSIT")
            End If
        End Set
    End Property

    Private _ED_DEPOSIT2 As String

    ''' <summary>
    ''' Start of the second set, with the same shapes as ED_DEPOSIT through ED_PCDEPOSIT: one
    ''' character here.
    ''' </summary>
    <Column(Storage:="_ED_DEPOSIT2", DbType:="VarChar(1)")> _
    Public Property ED_DEPOSIT2() As String
        Get
            Return Me._ED_DEPOSIT2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_DEPOSIT2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DEPOSIT2 = value
                Me.SendPropertyChanged("ED_DEPOSIT2")
            End If
        End Set
    End Property

    Private _ED_BANK2 As String

    ''' <summary>
    ''' Eight characters, as in ED_BANK.
    ''' </summary>
    <Column(Storage:="_ED_BANK2", DbType:="VarChar(8)")> _
    Public Property ED_BANK2() As String
        Get
            Return Me._ED_BANK2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BANK2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BANK2 = value
                Me.SendPropertyChanged("ED_BANK2")
            End If
        End Set
    End Property

    Private _ED_BRANCH2 As String

    ''' <summary>
    ''' Ten characters, as in ED_BRANCH.
    ''' </summary>
    <Column(Storage:="_ED_BRANCH2", DbType:="VarChar(10)")> _
    Public Property ED_BRANCH2() As String
        Get
            Return Me._ED_BRANCH2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BRANCH2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BRANCH2 = value
                Me.SendPropertyChanged("ED_BRANCH2")
            End If
        End Set
    End Property

    Private _ED_ACCOUNT2 As String

    ''' <summary>
    ''' Twenty-five characters, as in ED_ACCOUNT.
    ''' </summary>
    <Column(Storage:="_ED_ACCOUNT2", DbType:="VarChar(25)")> _
    Public Property ED_ACCOUNT2() As String
        Get
            Return Me._ED_ACCOUNT2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ACCOUNT2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ACCOUNT2 = value
                Me.SendPropertyChanged("ED_ACCOUNT2")
            End If
        End Set
    End Property

    Private _ED_AMTDEPOSIT2 As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable. Equality is numeric, as in the first set.
    ''' </summary>
    <Column(Storage:="_ED_AMTDEPOSIT2", DbType:="Decimal(18,4)")> _
    Public Property ED_AMTDEPOSIT2() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_AMTDEPOSIT2
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_AMTDEPOSIT2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_AMTDEPOSIT2 = value
                Me.SendPropertyChanged("ED_AMTDEPOSIT2")
            End If
        End Set
    End Property

    Private _ED_PCDEPOSIT2 As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable. Each of the three sets raises its own change events, so editing one
    ''' never touches the others.
    ''' </summary>
    <Column(Storage:="_ED_PCDEPOSIT2", DbType:="Decimal(18,4)")> _
    Public Property ED_PCDEPOSIT2() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_PCDEPOSIT2
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_PCDEPOSIT2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PCDEPOSIT2 = value
                Me.SendPropertyChanged("ED_PCDEPOSIT2")
            End If
        End Set
    End Property

    Private _ED_DEPOSIT3 As String

    ''' <summary>
    ''' Start of the third set, the last one, with the same single-character width.
    ''' </summary>
    <Column(Storage:="_ED_DEPOSIT3", DbType:="VarChar(1)")> _
    Public Property ED_DEPOSIT3() As String
        Get
            Return Me._ED_DEPOSIT3
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_DEPOSIT3, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DEPOSIT3 = value
                Me.SendPropertyChanged("ED_DEPOSIT3")
            End If
        End Set
    End Property

    Private _ED_BANK3 As String

    ''' <summary>
    ''' Eight characters, as in the other two sets.
    ''' </summary>
    <Column(Storage:="_ED_BANK3", DbType:="VarChar(8)")> _
    Public Property ED_BANK3() As String
        Get
            Return Me._ED_BANK3
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BANK3, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BANK3 = value
                Me.SendPropertyChanged("ED_BANK3")
            End If
        End Set
    End Property

    Private _ED_BRANCH3 As String

    ''' <summary>
    ''' Ten characters, as in the other two sets.
    ''' </summary>
    <Column(Storage:="_ED_BRANCH3", DbType:="VarChar(10)")> _
    Public Property ED_BRANCH3() As String
        Get
            Return Me._ED_BRANCH3
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BRANCH3, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BRANCH3 = value
                Me.SendPropertyChanged("ED_BRANCH3")
            End If
        End Set
    End Property

    Private _ED_ACCOUNT3 As String

    ''' <summary>
    ''' Twenty-five characters, as in the other two sets.
    ''' </summary>
    <Column(Storage:="_ED_ACCOUNT3", DbType:="VarChar(25)")> _
    Public Property ED_ACCOUNT3() As String
        Get
            Return Me._ED_ACCOUNT3
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ACCOUNT3, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ACCOUNT3 = value
                Me.SendPropertyChanged("ED_ACCOUNT3")
            End If
        End Set
    End Property

    Private _ED_AMTDEPOSIT3 As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4). Setting Nothing over 0 counts as a change and sends NULL.
    ''' </summary>
    <Column(Storage:="_ED_AMTDEPOSIT3", DbType:="Decimal(18,4)")> _
    Public Property ED_AMTDEPOSIT3() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_AMTDEPOSIT3
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_AMTDEPOSIT3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_AMTDEPOSIT3 = value
                Me.SendPropertyChanged("ED_AMTDEPOSIT3")
            End If
        End Set
    End Property

    Private _ED_PCDEPOSIT3 As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Last column of the third set, again Decimal(18,4).
    ''' </summary>
    <Column(Storage:="_ED_PCDEPOSIT3", DbType:="Decimal(18,4)")> _
    Public Property ED_PCDEPOSIT3() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_PCDEPOSIT3
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_PCDEPOSIT3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PCDEPOSIT3 = value
                Me.SendPropertyChanged("ED_PCDEPOSIT3")
            End If
        End Set
    End Property

    Private _ED_SUPCODE_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_SUPCODE.
    ''' </summary>
    <Column(Storage:="_ED_SUPCODE_TABL", DbType:="VarChar(4)")> _
    Public Property ED_SUPCODE_TABL() As String
        Get
            Return Me._ED_SUPCODE_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_SUPCODE_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SUPCODE_TABL = value
                Me.SendPropertyChanged("ED_SUPCODE_TABL")
            End If
        End Set
    End Property

    Private _ED_SUPCODE As String

    ''' <summary>
    ''' Ten characters, wider than its four-character partner.
    ''' </summary>
    <Column(Storage:="_ED_SUPCODE", DbType:="VarChar(10)")> _
    Public Property ED_SUPCODE() As String
        Get
            Return Me._ED_SUPCODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_SUPCODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SUPCODE = value
                Me.SendPropertyChanged("ED_SUPCODE")
            End If
        End Set
    End Property

    Private _ED_TD1CODE As String

    ''' <summary>
    ''' Two non-Unicode characters.
    ''' </summary>
    <Column(Storage:="_ED_TD1CODE", DbType:="VarChar(2)")> _
    Public Property ED_TD1CODE() As String
        Get
            Return Me._ED_TD1CODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_TD1CODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_TD1CODE = value
                Me.SendPropertyChanged("ED_TD1CODE")
            End If
        End Set
    End Property

    Private _ED_TD1 As String

    ''' <summary>
    ''' Single character. Assigning a longer string is accepted in memory but does not fit the
    ''' column.
    ''' </summary>
    <Column(Storage:="_ED_TD1", DbType:="VarChar(1)")> _
    Public Property ED_TD1() As String
        Get
            Return Me._ED_TD1
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_TD1, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_TD1 = value
                Me.SendPropertyChanged("ED_TD1")
            End If
        End Set
    End Property

    Private _ED_RELATE As String

    ''' <summary>
    ''' Twenty characters, the same width as ED_RELATE2, declared separately above.
    ''' </summary>
    <Column(Storage:="_ED_RELATE", DbType:="VarChar(20)")> _
    Public Property ED_RELATE() As String
        Get
            Return Me._ED_RELATE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_RELATE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_RELATE = value
                Me.SendPropertyChanged("ED_RELATE")
            End If
        End Set
    End Property

    Private _ED_PVAC As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Nullable Decimal(18,4). Nothing and 0 are different values, both for change detection and
    ''' for what gets stored.
    ''' </summary>
    <Column(Storage:="_ED_PVAC", DbType:="Decimal(18,4)")> _
    Public Property ED_PVAC() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_PVAC
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_PVAC.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PVAC = value
                Me.SendPropertyChanged("ED_PVAC")
            End If
        End Set
    End Property

    Private _ED_VAC As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4) with the same null and scale rules as ED_PVAC.
    ''' </summary>
    <Column(Storage:="_ED_VAC", DbType:="Decimal(18,4)")> _
    Public Property ED_VAC() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_VAC
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_VAC.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_VAC = value
                Me.SendPropertyChanged("ED_VAC")
            End If
        End Set
    End Property

    Private _ED_PSICK As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4). A negative value such as -2.5 is within range, and nothing in the setter
    ''' rejects it.
    ''' </summary>
    <Column(Storage:="_ED_PSICK", DbType:="Decimal(18,4)")> _
    Public Property ED_PSICK() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_PSICK
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_PSICK.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PSICK = value
                Me.SendPropertyChanged("ED_PSICK")
            End If
        End Set
    End Property

    Private _ED_SICK As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4). Numeric equality means 3 over a loaded 3.0000 raises no events.
    ''' </summary>
    <Column(Storage:="_ED_SICK", DbType:="Decimal(18,4)")> _
    Public Property ED_SICK() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_SICK
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_SICK.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SICK = value
                Me.SendPropertyChanged("ED_SICK")
            End If
        End Set
    End Property

    Private _ED_PT As String

    ''' <summary>
    ''' Four characters. Its _TABL partner, ED_PT_TABL, is declared far below rather than just
    ''' before it.
    ''' </summary>
    <Column(Storage:="_ED_PT", DbType:="VarChar(4)")> _
    Public Property ED_PT() As String
        Get
            Return Me._ED_PT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PT, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PT = value
                Me.SendPropertyChanged("ED_PT")
            End If
        End Set
    End Property

    Private _ED_EMPTYPE As String

    ''' <summary>
    ''' One-character code.
    ''' </summary>
    <Column(Storage:="_ED_EMPTYPE", DbType:="VarChar(1)")> _
    Public Property ED_EMPTYPE() As String
        Get
            Return Me._ED_EMPTYPE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EMPTYPE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EMPTYPE = value
                Me.SendPropertyChanged("ED_EMPTYPE")
            End If
        End Set
    End Property

    Private _ED_UNION As System.Nullable(Of Date)

    ''' <summary>
    ''' Typed as a nullable date, not as text, so only a valid Date or Nothing can be held.
    ''' </summary>
    <Column(Storage:="_ED_UNION", DbType:="DateTime")> _
    Public Property ED_UNION() As System.Nullable(Of Date)
        Get
            Return Me._ED_UNION
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_UNION.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_UNION = value
                Me.SendPropertyChanged("ED_UNION")
            End If
        End Set
    End Property

    Private _ED_LTHIRE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date with the same datetime range and precision limits as ED_DOB and ED_DOH.
    ''' </summary>
    <Column(Storage:="_ED_LTHIRE", DbType:="DateTime")> _
    Public Property ED_LTHIRE() As System.Nullable(Of Date)
        Get
            Return Me._ED_LTHIRE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_LTHIRE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LTHIRE = value
                Me.SendPropertyChanged("ED_LTHIRE")
            End If
        End Set
    End Property

    Private _ED_SENDTE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date. Assigning a Date with a time part keeps the time as well; nothing in the
    ''' setter strips it.
    ''' </summary>
    <Column(Storage:="_ED_SENDTE", DbType:="DateTime")> _
    Public Property ED_SENDTE() As System.Nullable(Of Date)
        Get
            Return Me._ED_SENDTE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_SENDTE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SENDTE = value
                Me.SendPropertyChanged("ED_SENDTE")
            End If
        End Set
    End Property

    Private _ED_USRDAT1 As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date.
    ''' </summary>
    <Column(Storage:="_ED_USRDAT1", DbType:="DateTime")> _
    Public Property ED_USRDAT1() As System.Nullable(Of Date)
        Get
            Return Me._ED_USRDAT1
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_USRDAT1.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_USRDAT1 = value
                Me.SendPropertyChanged("ED_USRDAT1")
            End If
        End Set
    End Property

    Private _ED_FDAY As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date. Nothing in this class orders it against ED_LDAY; either can be later.
    ''' </summary>
    <Column(Storage:="_ED_FDAY", DbType:="DateTime")> _
    Public Property ED_FDAY() As System.Nullable(Of Date)
        Get
            Return Me._ED_FDAY
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_FDAY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_FDAY = value
                Me.SendPropertyChanged("ED_FDAY")
            End If
        End Set
    End Property

    Private _ED_LDAY As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date, independent of ED_FDAY.
    ''' </summary>
    <Column(Storage:="_ED_LDAY", DbType:="DateTime")> _
    Public Property ED_LDAY() As System.Nullable(Of Date)
        Get
            Return Me._ED_LDAY
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_LDAY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LDAY = value
                Me.SendPropertyChanged("ED_LDAY")
            End If
        End Set
    End Property

    Private _ED_OMERS As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date.
    ''' </summary>
    <Column(Storage:="_ED_OMERS", DbType:="DateTime")> _
    Public Property ED_OMERS() As System.Nullable(Of Date)
        Get
            Return Me._ED_OMERS
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_OMERS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_OMERS = value
                Me.SendPropertyChanged("ED_OMERS")
            End If
        End Set
    End Property

    Private _ED_BUSNBR As String

    ''' <summary>
    ''' Twenty-five characters of text.
    ''' </summary>
    <Column(Storage:="_ED_BUSNBR", DbType:="VarChar(25)")> _
    Public Property ED_BUSNBR() As String
        Get
            Return Me._ED_BUSNBR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BUSNBR, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BUSNBR = value
                Me.SendPropertyChanged("ED_BUSNBR")
            End If
        End Set
    End Property

    Private _ED_TD1DOL As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_TD1DOL", DbType:="Decimal(18,4)")> _
    Public Property ED_TD1DOL() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_TD1DOL
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_TD1DOL.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_TD1DOL = value
                Me.SendPropertyChanged("ED_TD1DOL")
            End If
        End Set
    End Property

    Private _ED_TD3 As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable. A related percentage-like column, ED_TD3PC, is a SmallInt, so the
    ''' two hold different kinds of numbers.
    ''' </summary>
    <Column(Storage:="_ED_TD3", DbType:="Decimal(18,4)")> _
    Public Property ED_TD3() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_TD3
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_TD3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_TD3 = value
                Me.SendPropertyChanged("ED_TD3")
            End If
        End Set
    End Property

    Private _ED_VACPC As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4). A fraction such as 0.0625 fits because it needs only four decimal places.
    ''' </summary>
    <Column(Storage:="_ED_VACPC", DbType:="Decimal(18,4)")> _
    Public Property ED_VACPC() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_VACPC
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_VACPC.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_VACPC = value
                Me.SendPropertyChanged("ED_VACPC")
            End If
        End Set
    End Property

    Private _ED_VACT As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_VACT", DbType:="Decimal(18,4)")> _
    Public Property ED_VACT() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_VACT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_VACT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_VACT = value
                Me.SendPropertyChanged("ED_VACT")
            End If
        End Set
    End Property

    Private _ED_GROSSCD As String

    ''' <summary>
    ''' One-character code.
    ''' </summary>
    <Column(Storage:="_ED_GROSSCD", DbType:="VarChar(1)")> _
    Public Property ED_GROSSCD() As String
        Get
            Return Me._ED_GROSSCD
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_GROSSCD, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_GROSSCD = value
                Me.SendPropertyChanged("ED_GROSSCD")
            End If
        End Set
    End Property

    Private _ED_GARN As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_GARN", DbType:="Decimal(18,4)")> _
    Public Property ED_GARN() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_GARN
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_GARN.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_GARN = value
                Me.SendPropertyChanged("ED_GARN")
            End If
        End Set
    End Property

    Private _ED_ELIGIBLE As System.Nullable(Of Date)

    ''' <summary>
    ''' First of four consecutive nullable date columns. The class sets no order between them, so
    ''' any one may be earlier or later than the others.
    ''' </summary>
    <Column(Storage:="_ED_ELIGIBLE", DbType:="DateTime")> _
    Public Property ED_ELIGIBLE() As System.Nullable(Of Date)
        Get
            Return Me._ED_ELIGIBLE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_ELIGIBLE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ELIGIBLE = value
                Me.SendPropertyChanged("ED_ELIGIBLE")
            End If
        End Set
    End Property

    Private _ED_EARLYR As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date, with no ordering tied to ED_NORMALR in this code.
    ''' </summary>
    <Column(Storage:="_ED_EARLYR", DbType:="DateTime")> _
    Public Property ED_EARLYR() As System.Nullable(Of Date)
        Get
            Return Me._ED_EARLYR
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_EARLYR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EARLYR = value
                Me.SendPropertyChanged("ED_EARLYR")
            End If
        End Set
    End Property

    Private _ED_NORMALR As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date.
    ''' </summary>
    <Column(Storage:="_ED_NORMALR", DbType:="DateTime")> _
    Public Property ED_NORMALR() As System.Nullable(Of Date)
        Get
            Return Me._ED_NORMALR
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_NORMALR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_NORMALR = value
                Me.SendPropertyChanged("ED_NORMALR")
            End If
        End Set
    End Property

    Private _ED_LATESTR As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date, the last of the four.
    ''' </summary>
    <Column(Storage:="_ED_LATESTR", DbType:="DateTime")> _
    Public Property ED_LATESTR() As System.Nullable(Of Date)
        Get
            Return Me._ED_LATESTR
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_LATESTR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LATESTR = value
                Me.SendPropertyChanged("ED_LATESTR")
            End If
        End Set
    End Property

    Private _ED_SICKT As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_SICKT", DbType:="Decimal(18,4)")> _
    Public Property ED_SICKT() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_SICKT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_SICKT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SICKT = value
                Me.SendPropertyChanged("ED_SICKT")
            End If
        End Set
    End Property

    Private _ED_EFDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date. Together with ED_ETDATE and ED_ENTOPT it forms a trio that repeats below with
    ''' an S suffix and the same types.
    ''' </summary>
    <Column(Storage:="_ED_EFDATE", DbType:="DateTime")> _
    Public Property ED_EFDATE() As System.Nullable(Of Date)
        Get
            Return Me._ED_EFDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_EFDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EFDATE = value
                Me.SendPropertyChanged("ED_EFDATE")
            End If
        End Set
    End Property

    Private _ED_ETDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date. Nothing checks it against ED_EFDATE.
    ''' </summary>
    <Column(Storage:="_ED_ETDATE", DbType:="DateTime")> _
    Public Property ED_ETDATE() As System.Nullable(Of Date)
        Get
            Return Me._ED_ETDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_ETDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ETDATE = value
                Me.SendPropertyChanged("ED_ETDATE")
            End If
        End Set
    End Property

    Private _ED_ENTOPT As String

    ''' <summary>
    ''' Single-character code in the first trio.
    ''' </summary>
    <Column(Storage:="_ED_ENTOPT", DbType:="VarChar(1)")> _
    Public Property ED_ENTOPT() As String
        Get
            Return Me._ED_ENTOPT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ENTOPT, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ENTOPT = value
                Me.SendPropertyChanged("ED_ENTOPT")
            End If
        End Set
    End Property

    Private _ED_EFDATES As System.Nullable(Of Date)

    ''' <summary>
    ''' Same type as ED_EFDATE, in the S-suffixed trio.
    ''' </summary>
    <Column(Storage:="_ED_EFDATES", DbType:="DateTime")> _
    Public Property ED_EFDATES() As System.Nullable(Of Date)
        Get
            Return Me._ED_EFDATES
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_EFDATES.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EFDATES = value
                Me.SendPropertyChanged("ED_EFDATES")
            End If
        End Set
    End Property

    Private _ED_ETDATES As System.Nullable(Of Date)

    ''' <summary>
    ''' Same type as ED_ETDATE.
    ''' </summary>
    <Column(Storage:="_ED_ETDATES", DbType:="DateTime")> _
    Public Property ED_ETDATES() As System.Nullable(Of Date)
        Get
            Return Me._ED_ETDATES
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_ETDATES.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ETDATES = value
                Me.SendPropertyChanged("ED_ETDATES")
            End If
        End Set
    End Property

    Private _ED_ENTOPTS As String

    ''' <summary>
    ''' Same type as ED_ENTOPT.
    ''' </summary>
    <Column(Storage:="_ED_ENTOPTS", DbType:="VarChar(1)")> _
    Public Property ED_ENTOPTS() As String
        Get
            Return Me._ED_ENTOPTS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ENTOPTS, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ENTOPTS = value
                Me.SendPropertyChanged("ED_ENTOPTS")
            End If
        End Set
    End Property

    Private _ED_DHRS As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4). A value such as 7.5 is stored as 7.5000.
    ''' </summary>
    <Column(Storage:="_ED_DHRS", DbType:="Decimal(18,4)")> _
    Public Property ED_DHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_DHRS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_DHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DHRS = value
                Me.SendPropertyChanged("ED_DHRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable(Of Integer), so an absent count (Nothing) is not the same as 0.
    ''' </summary>
    Private _ED_INCIDCNT As System.Nullable(Of Integer)

    ''' <summary>
    ''' Int without NOT NULL, so the column accepts NULL, matching the nullable field.
    ''' </summary>
    <Column(Storage:="_ED_INCIDCNT", DbType:="Int")> _
    Public Property ED_INCIDCNT() As System.Nullable(Of Integer)
        Get
            Return Me._ED_INCIDCNT
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nothing set over 0 raises both events, while 0 over 0 raises none.
            If (Me._ED_INCIDCNT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_INCIDCNT = value
                Me.SendPropertyChanged("ED_INCIDCNT")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A plain Boolean, so a new object holds False, and an insert writes False unless the flag was
    ''' set.
    ''' </summary>
    Private _ED_SMOKER As Boolean

    ''' <summary>
    ''' Bit NOT NULL fits the non-nullable Boolean: there is no third state here, unlike the
    ''' nullable Bit columns further down.
    ''' </summary>
    <Column(Storage:="_ED_SMOKER", DbType:="Bit NOT NULL")> _
    Public Property ED_SMOKER() As Boolean
        Get
            Return Me._ED_SMOKER
        End Get
        Set(ByVal value As Boolean)
            ' Compares with = because a Boolean cannot be Nothing; only a real flip from False to
            ' True or back raises the events.
            If ((Me._ED_SMOKER = value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SMOKER = value
                Me.SendPropertyChanged("ED_SMOKER")
            End If
        End Set
    End Property

    Private _ED_REGION_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_REGION.
    ''' </summary>
    <Column(Storage:="_ED_REGION_TABL", DbType:="VarChar(4)")> _
    Public Property ED_REGION_TABL() As String
        Get
            Return Me._ED_REGION_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_REGION_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_REGION_TABL = value
                Me.SendPropertyChanged("ED_REGION_TABL")
            End If
        End Set
    End Property

    Private _ED_REGION As String

    ''' <summary>
    ''' Twenty characters, five times the width of its _TABL partner.
    ''' </summary>
    <Column(Storage:="_ED_REGION", DbType:="VarChar(20)")> _
    Public Property ED_REGION() As String
        Get
            Return Me._ED_REGION
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_REGION, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_REGION = value
                Me.SendPropertyChanged("ED_REGION")
            End If
        End Set
    End Property

    Private _ED_ADMINBY_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_ADMINBY.
    ''' </summary>
    <Column(Storage:="_ED_ADMINBY_TABL", DbType:="VarChar(4)")> _
    Public Property ED_ADMINBY_TABL() As String
        Get
            Return Me._ED_ADMINBY_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ADMINBY_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ADMINBY_TABL = value
                Me.SendPropertyChanged("ED_ADMINBY_TABL")
            End If
        End Set
    End Property

    Private _ED_ADMINBY As String

    ''' <summary>
    ''' Ten characters.
    ''' </summary>
    <Column(Storage:="_ED_ADMINBY", DbType:="VarChar(10)")> _
    Public Property ED_ADMINBY() As String
        Get
            Return Me._ED_ADMINBY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ADMINBY, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ADMINBY = value
                Me.SendPropertyChanged("ED_ADMINBY")
            End If
        End Set
    End Property

    Private _ED_GLNO As String

    ''' <summary>
    ''' Twenty-five characters of text, so separators inside the value are kept as entered.
    ''' </summary>
    <Column(Storage:="_ED_GLNO", DbType:="VarChar(25)")> _
    Public Property ED_GLNO() As String
        Get
            Return Me._ED_GLNO
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_GLNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_GLNO = value
                Me.SendPropertyChanged("ED_GLNO")
            End If
        End Set
    End Property

    Private _ED_WCBCODE As String

    ''' <summary>
    ''' Eight characters. It is a separate column from the one-character ED_WCB.
    ''' </summary>
    <Column(Storage:="_ED_WCBCODE", DbType:="VarChar(8)")> _
    Public Property ED_WCBCODE() As String
        Get
            Return Me._ED_WCBCODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_WCBCODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_WCBCODE = value
                Me.SendPropertyChanged("ED_WCBCODE")
            End If
        End Set
    End Property

    Private _ED_FMLA As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date.
    ''' </summary>
    <Column(Storage:="_ED_FMLA", DbType:="DateTime")> _
    Public Property ED_FMLA() As System.Nullable(Of Date)
        Get
            Return Me._ED_FMLA
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_FMLA.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_FMLA = value
                Me.SendPropertyChanged("ED_FMLA")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable(Of Short) maps to SmallInt, whose range is -32768 to 32767. A wider integer has to
    ''' be narrowed before it is assigned, and CShort(40000) throws OverflowException.
    ''' </summary>
    Private _ED_TD3PC As System.Nullable(Of Short)

    ''' <summary>
    ''' SmallInt without NOT NULL, so Nothing is sent as NULL.
    ''' </summary>
    <Column(Storage:="_ED_TD3PC", DbType:="SmallInt")> _
    Public Property ED_TD3PC() As System.Nullable(Of Short)
        Get
            Return Me._ED_TD3PC
        End Get
        Set(ByVal value As System.Nullable(Of Short))
            ' Two Nothing values are equal, and 0 against Nothing differs, so clearing a value
            ' raises both events.
            If (Me._ED_TD3PC.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_TD3PC = value
                Me.SendPropertyChanged("ED_TD3PC")
            End If
        End Set
    End Property

    Private _ED_CHDSUP As System.Nullable(Of Short)

    ''' <summary>
    ''' SmallInt, nullable, with the same range and overflow rule as ED_TD3PC.
    ''' </summary>
    <Column(Storage:="_ED_CHDSUP", DbType:="SmallInt")> _
    Public Property ED_CHDSUP() As System.Nullable(Of Short)
        Get
            Return Me._ED_CHDSUP
        End Get
        Set(ByVal value As System.Nullable(Of Short))
            If (Me._ED_CHDSUP.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_CHDSUP = value
                Me.SendPropertyChanged("ED_CHDSUP")
            End If
        End Set
    End Property

    Private _ED_PAYFREQ As String

    ''' <summary>
    ''' One-character code.
    ''' </summary>
    <Column(Storage:="_ED_PAYFREQ", DbType:="VarChar(1)")> _
    Public Property ED_PAYFREQ() As String
        Get
            Return Me._ED_PAYFREQ
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PAYFREQ, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PAYFREQ = value
                Me.SendPropertyChanged("ED_PAYFREQ")
            End If
        End Set
    End Property

    Private _ED_SSN As String

    ''' <summary>
    ''' Twenty-five characters of text, with no format check in the setter.
    ''' </summary>
    <Column(Storage:="_ED_SSN", DbType:="VarChar(25)")> _
    Public Property ED_SSN() As String
        Get
            Return Me._ED_SSN
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_SSN, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SSN = value
                Me.SendPropertyChanged("ED_SSN")
            End If
        End Set
    End Property

    Private _ED_CELLPHONE As String

    ''' <summary>
    ''' Twenty-five characters of text.
    ''' </summary>
    <Column(Storage:="_ED_CELLPHONE", DbType:="VarChar(25)")> _
    Public Property ED_CELLPHONE() As String
        Get
            Return Me._ED_CELLPHONE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_CELLPHONE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_CELLPHONE = value
                Me.SendPropertyChanged("ED_CELLPHONE")
            End If
        End Set
    End Property

    Private _ED_PAGENBR As String

    ''' <summary>
    ''' Twenty-five characters of text.
    ''' </summary>
    <Column(Storage:="_ED_PAGENBR", DbType:="VarChar(25)")> _
    Public Property ED_PAGENBR() As String
        Get
            Return Me._ED_PAGENBR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PAGENBR, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PAGENBR = value
                Me.SendPropertyChanged("ED_PAGENBR")
            End If
        End Set
    End Property

    Private _ED_EMAIL As String

    ''' <summary>
    ''' Sixty non-Unicode characters, so characters outside the code page may not be stored as
    ''' entered.
    ''' </summary>
    <Column(Storage:="_ED_EMAIL", DbType:="VarChar(60)")> _
    Public Property ED_EMAIL() As String
        Get
            Return Me._ED_EMAIL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EMAIL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EMAIL = value
                Me.SendPropertyChanged("ED_EMAIL")
            End If
        End Set
    End Property

    Private _ED_EXPYEAR As System.Nullable(Of Short)

    ''' <summary>
    ''' SmallInt, nullable. A four-digit year fits easily, but the setter does not check that the
    ''' value is a plausible year.
    ''' </summary>
    <Column(Storage:="_ED_EXPYEAR", DbType:="SmallInt")> _
    Public Property ED_EXPYEAR() As System.Nullable(Of Short)
        Get
            Return Me._ED_EXPYEAR
        End Get
        Set(ByVal value As System.Nullable(Of Short))
            If (Me._ED_EXPYEAR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EXPYEAR = value
                Me.SendPropertyChanged("ED_EXPYEAR")
            End If
        End Set
    End Property

    Private _ED_ECELLPHONE As String

    ''' <summary>
    ''' Opens a run of six columns (ED_ECELLPHONE through ED_EEMAIL) that is repeated below with
    ''' suffix 2, using the same widths.
    ''' </summary>
    <Column(Storage:="_ED_ECELLPHONE", DbType:="VarChar(25)")> _
    Public Property ED_ECELLPHONE() As String
        Get
            Return Me._ED_ECELLPHONE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ECELLPHONE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ECELLPHONE = value
                Me.SendPropertyChanged("ED_ECELLPHONE")
            End If
        End Set
    End Property

    Private _ED_EPAGENBR As String

    ''' <summary>
    ''' Twenty-five characters.
    ''' </summary>
    <Column(Storage:="_ED_EPAGENBR", DbType:="VarChar(25)")> _
    Public Property ED_EPAGENBR() As String
        Get
            Return Me._ED_EPAGENBR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EPAGENBR, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EPAGENBR = value
                Me.SendPropertyChanged("ED_EPAGENBR")
            End If
        End Set
    End Property

    Private _ED_EP2NBR As String

    ''' <summary>
    ''' Twenty-five characters.
    ''' </summary>
    <Column(Storage:="_ED_EP2NBR", DbType:="VarChar(25)")> _
    Public Property ED_EP2NBR() As String
        Get
            Return Me._ED_EP2NBR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EP2NBR, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EP2NBR = value
                Me.SendPropertyChanged("ED_EP2NBR")
            End If
        End Set
    End Property

    Private _ED_EDOCTOR As String

    ''' <summary>
    ''' Sixty characters, the widest of the run.
    ''' </summary>
    <Column(Storage:="_ED_EDOCTOR", DbType:="VarChar(60)")> _
    Public Property ED_EDOCTOR() As String
        Get
            Return Me._ED_EDOCTOR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EDOCTOR, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EDOCTOR = value
                Me.SendPropertyChanged("ED_EDOCTOR")
            End If
        End Set
    End Property

    Private _ED_EDPNBR As String

    ''' <summary>
    ''' Twenty-five characters.
    ''' </summary>
    <Column(Storage:="_ED_EDPNBR", DbType:="VarChar(25)")> _
    Public Property ED_EDPNBR() As String
        Get
            Return Me._ED_EDPNBR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EDPNBR, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EDPNBR = value
                Me.SendPropertyChanged("ED_EDPNBR")
            End If
        End Set
    End Property

    Private _ED_EEMAIL As String

    ''' <summary>
    ''' Sixty characters, the same width as ED_EMAIL.
    ''' </summary>
    <Column(Storage:="_ED_EEMAIL", DbType:="VarChar(60)")> _
    Public Property ED_EEMAIL() As String
        Get
            Return Me._ED_EEMAIL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EEMAIL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EEMAIL = value
                Me.SendPropertyChanged("ED_EEMAIL")
            End If
        End Set
    End Property

    Private _ED_ECELLPHONE2 As String

    ''' <summary>
    ''' Start of the suffix-2 run, mirroring ED_ECELLPHONE.
    ''' </summary>
    <Column(Storage:="_ED_ECELLPHONE2", DbType:="VarChar(25)")> _
    Public Property ED_ECELLPHONE2() As String
        Get
            Return Me._ED_ECELLPHONE2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ECELLPHONE2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ECELLPHONE2 = value
                Me.SendPropertyChanged("ED_ECELLPHONE2")
            End If
        End Set
    End Property

    Private _ED_EPAGENBR2 As String

    ''' <summary>
    ''' Mirrors ED_EPAGENBR.
    ''' </summary>
    <Column(Storage:="_ED_EPAGENBR2", DbType:="VarChar(25)")> _
    Public Property ED_EPAGENBR2() As String
        Get
            Return Me._ED_EPAGENBR2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EPAGENBR2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EPAGENBR2 = value
                Me.SendPropertyChanged("ED_EPAGENBR2")
            End If
        End Set
    End Property

    Private _ED_EP2NBR2 As String

    ''' <summary>
    ''' Mirrors ED_EP2NBR. The suffix 2 is appended after a name that already contains 2.
    ''' </summary>
    <Column(Storage:="_ED_EP2NBR2", DbType:="VarChar(25)")> _
    Public Property ED_EP2NBR2() As String
        Get
            Return Me._ED_EP2NBR2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EP2NBR2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EP2NBR2 = value
                Me.SendPropertyChanged("ED_EP2NBR2")
            End If
        End Set
    End Property

    Private _ED_EDOCTOR2 As String

    ''' <summary>
    ''' Mirrors ED_EDOCTOR at sixty characters.
    ''' </summary>
    <Column(Storage:="_ED_EDOCTOR2", DbType:="VarChar(60)")> _
    Public Property ED_EDOCTOR2() As String
        Get
            Return Me._ED_EDOCTOR2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EDOCTOR2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EDOCTOR2 = value
                Me.SendPropertyChanged("ED_EDOCTOR2")
            End If
        End Set
    End Property

    Private _ED_EDPNBR2 As String

    ''' <summary>
    ''' Mirrors ED_EDPNBR.
    ''' </summary>
    <Column(Storage:="_ED_EDPNBR2", DbType:="VarChar(25)")> _
    Public Property ED_EDPNBR2() As String
        Get
            Return Me._ED_EDPNBR2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EDPNBR2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EDPNBR2 = value
                Me.SendPropertyChanged("ED_EDPNBR2")
            End If
        End Set
    End Property

    Private _ED_EEMAIL2 As String

    ''' <summary>
    ''' Mirrors ED_EEMAIL and closes the suffix-2 run.
    ''' </summary>
    <Column(Storage:="_ED_EEMAIL2", DbType:="VarChar(60)")> _
    Public Property ED_EEMAIL2() As String
        Get
            Return Me._ED_EEMAIL2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EEMAIL2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EEMAIL2 = value
                Me.SendPropertyChanged("ED_EEMAIL2")
            End If
        End Set
    End Property

    Private _ED_SECTION_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_SECTION.
    ''' </summary>
    <Column(Storage:="_ED_SECTION_TABL", DbType:="VarChar(4)")> _
    Public Property ED_SECTION_TABL() As String
        Get
            Return Me._ED_SECTION_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_SECTION_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SECTION_TABL = value
                Me.SendPropertyChanged("ED_SECTION_TABL")
            End If
        End Set
    End Property

    Private _ED_SECTION As String

    ''' <summary>
    ''' Ten characters.
    ''' </summary>
    <Column(Storage:="_ED_SECTION", DbType:="VarChar(10)")> _
    Public Property ED_SECTION() As String
        Get
            Return Me._ED_SECTION
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_SECTION, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SECTION = value
                Me.SendPropertyChanged("ED_SECTION")
            End If
        End Set
    End Property

    Private _ED_FEDTAX As System.Nullable(Of Short)

    ''' <summary>
    ''' SmallInt, nullable. Values range from -32768 to 32767.
    ''' </summary>
    <Column(Storage:="_ED_FEDTAX", DbType:="SmallInt")> _
    Public Property ED_FEDTAX() As System.Nullable(Of Short)
        Get
            Return Me._ED_FEDTAX
        End Get
        Set(ByVal value As System.Nullable(Of Short))
            If (Me._ED_FEDTAX.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_FEDTAX = value
                Me.SendPropertyChanged("ED_FEDTAX")
            End If
        End Set
    End Property

    Private _ED_EXTAMT As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_EXTAMT", DbType:="Decimal(18,4)")> _
    Public Property ED_EXTAMT() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_EXTAMT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_EXTAMT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EXTAMT = value
                Me.SendPropertyChanged("ED_EXTAMT")
            End If
        End Set
    End Property

    Private _ED_PROVFORM As String

    ''' <summary>
    ''' One-character code.
    ''' </summary>
    <Column(Storage:="_ED_PROVFORM", DbType:="VarChar(1)")> _
    Public Property ED_PROVFORM() As String
        Get
            Return Me._ED_PROVFORM
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PROVFORM, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PROVFORM = value
                Me.SendPropertyChanged("ED_PROVFORM")
            End If
        End Set
    End Property

    Private _ED_PROVAMT As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_PROVAMT", DbType:="Decimal(18,4)")> _
    Public Property ED_PROVAMT() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_PROVAMT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_PROVAMT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PROVAMT = value
                Me.SendPropertyChanged("ED_PROVAMT")
            End If
        End Set
    End Property

    Private _ED_PROVCODE As String

    ''' <summary>
    ''' Two characters, narrower than ED_PROV and ED_PROVEMP, which are ten-character Unicode
    ''' columns.
    ''' </summary>
    <Column(Storage:="_ED_PROVCODE", DbType:="VarChar(2)")> _
    Public Property ED_PROVCODE() As String
        Get
            Return Me._ED_PROVCODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PROVCODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PROVCODE = value
                Me.SendPropertyChanged("ED_PROVCODE")
            End If
        End Set
    End Property

    Private _ED_EXTRATAX As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_EXTRATAX", DbType:="Decimal(18,4)")> _
    Public Property ED_EXTRATAX() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_EXTRATAX
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_EXTRATAX.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EXTRATAX = value
                Me.SendPropertyChanged("ED_EXTRATAX")
            End If
        End Set
    End Property

    Private _ED_EXTRATAXPC As System.Nullable(Of Short)

    ''' <summary>
    ''' SmallInt, nullable, unlike its Decimal neighbour ED_EXTRATAX. A fractional value such as 2.5
    ''' cannot be held here; VB rounds it to 2 on conversion, using banker's rounding.
    ''' </summary>
    <Column(Storage:="_ED_EXTRATAXPC", DbType:="SmallInt")> _
    Public Property ED_EXTRATAXPC() As System.Nullable(Of Short)
        Get
            Return Me._ED_EXTRATAXPC
        End Get
        Set(ByVal value As System.Nullable(Of Short))
            If (Me._ED_EXTRATAXPC.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EXTRATAXPC = value
                Me.SendPropertyChanged("ED_EXTRATAXPC")
            End If
        End Set
    End Property

    Private _ED_DIVEDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date.
    ''' </summary>
    <Column(Storage:="_ED_DIVEDATE", DbType:="DateTime")> _
    Public Property ED_DIVEDATE() As System.Nullable(Of Date)
        Get
            Return Me._ED_DIVEDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_DIVEDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DIVEDATE = value
                Me.SendPropertyChanged("ED_DIVEDATE")
            End If
        End Set
    End Property

    Private _ED_DEPTEDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date, independent of ED_DIVEDATE.
    ''' </summary>
    <Column(Storage:="_ED_DEPTEDATE", DbType:="DateTime")> _
    Public Property ED_DEPTEDATE() As System.Nullable(Of Date)
        Get
            Return Me._ED_DEPTEDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_DEPTEDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DEPTEDATE = value
                Me.SendPropertyChanged("ED_DEPTEDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Non-nullable Boolean, so it is False on a new object until set.
    ''' </summary>
    Private _ED_WITHSPOUSE As Boolean

    ''' <summary>
    ''' Bit NOT NULL, like ED_SMOKER, so there is no NULL state for this flag.
    ''' </summary>
    <Column(Storage:="_ED_WITHSPOUSE", DbType:="Bit NOT NULL")> _
    Public Property ED_WITHSPOUSE() As Boolean
        Get
            Return Me._ED_WITHSPOUSE
        End Get
        Set(ByVal value As Boolean)
            ' Only a real flip raises events; setting False on a new object changes nothing.
            If ((Me._ED_WITHSPOUSE = value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_WITHSPOUSE = value
                Me.SendPropertyChanged("ED_WITHSPOUSE")
            End If
        End Set
    End Property

    Private _ED_EDORADDRESS As String

    ''' <summary>
    ''' Fifty non-Unicode characters. Four columns of this width follow in a row.
    ''' </summary>
    <Column(Storage:="_ED_EDORADDRESS", DbType:="VarChar(50)")> _
    Public Property ED_EDORADDRESS() As String
        Get
            Return Me._ED_EDORADDRESS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EDORADDRESS, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EDORADDRESS = value
                Me.SendPropertyChanged("ED_EDORADDRESS")
            End If
        End Set
    End Property

    Private _ED_EDORADDRESS2 As String

    ''' <summary>
    ''' Fifty characters, mapped like ED_EDORADDRESS.
    ''' </summary>
    <Column(Storage:="_ED_EDORADDRESS2", DbType:="VarChar(50)")> _
    Public Property ED_EDORADDRESS2() As String
        Get
            Return Me._ED_EDORADDRESS2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EDORADDRESS2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EDORADDRESS2 = value
                Me.SendPropertyChanged("ED_EDORADDRESS2")
            End If
        End Set
    End Property

    Private _ED_EDOR2ADDRESS As String

    ''' <summary>
    ''' Fifty characters.
    ''' </summary>
    <Column(Storage:="_ED_EDOR2ADDRESS", DbType:="VarChar(50)")> _
    Public Property ED_EDOR2ADDRESS() As String
        Get
            Return Me._ED_EDOR2ADDRESS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EDOR2ADDRESS, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EDOR2ADDRESS = value
                Me.SendPropertyChanged("ED_EDOR2ADDRESS")
            End If
        End Set
    End Property

    Private _ED_EDOR2ADDRESS2 As String

    ''' <summary>
    ''' Fifty characters, last of the four.
    ''' </summary>
    <Column(Storage:="_ED_EDOR2ADDRESS2", DbType:="VarChar(50)")> _
    Public Property ED_EDOR2ADDRESS2() As String
        Get
            Return Me._ED_EDOR2ADDRESS2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_EDOR2ADDRESS2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EDOR2ADDRESS2 = value
                Me.SendPropertyChanged("ED_EDOR2ADDRESS2")
            End If
        End Set
    End Property

    Private _ED_HOMEOPRTNBR_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_HOMEOPRTNBR.
    ''' </summary>
    <Column(Storage:="_ED_HOMEOPRTNBR_TABL", DbType:="VarChar(4)")> _
    Public Property ED_HOMEOPRTNBR_TABL() As String
        Get
            Return Me._ED_HOMEOPRTNBR_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HOMEOPRTNBR_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HOMEOPRTNBR_TABL = value
                Me.SendPropertyChanged("ED_HOMEOPRTNBR_TABL")
            End If
        End Set
    End Property

    Private _ED_HOMEOPRTNBR As String

    ''' <summary>
    ''' Sixteen characters, four times its partner's width.
    ''' </summary>
    <Column(Storage:="_ED_HOMEOPRTNBR", DbType:="VarChar(16)")> _
    Public Property ED_HOMEOPRTNBR() As String
        Get
            Return Me._ED_HOMEOPRTNBR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HOMEOPRTNBR, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HOMEOPRTNBR = value
                Me.SendPropertyChanged("ED_HOMEOPRTNBR")
            End If
        End Set
    End Property

    Private _ED_HOMESHIFT_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_HOMESHIFT.
    ''' </summary>
    <Column(Storage:="_ED_HOMESHIFT_TABL", DbType:="VarChar(4)")> _
    Public Property ED_HOMESHIFT_TABL() As String
        Get
            Return Me._ED_HOMESHIFT_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HOMESHIFT_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HOMESHIFT_TABL = value
                Me.SendPropertyChanged("ED_HOMESHIFT_TABL")
            End If
        End Set
    End Property

    Private _ED_HOMESHIFT As String

    ''' <summary>
    ''' Ten characters, wider than the four-character ED_SHIFT declared later; the two are separate
    ''' columns.
    ''' </summary>
    <Column(Storage:="_ED_HOMESHIFT", DbType:="VarChar(10)")> _
    Public Property ED_HOMESHIFT() As String
        Get
            Return Me._ED_HOMESHIFT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HOMESHIFT, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HOMESHIFT = value
                Me.SendPropertyChanged("ED_HOMESHIFT")
            End If
        End Set
    End Property

    Private _ED_HOMELINE_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_HOMELINE.
    ''' </summary>
    <Column(Storage:="_ED_HOMELINE_TABL", DbType:="VarChar(4)")> _
    Public Property ED_HOMELINE_TABL() As String
        Get
            Return Me._ED_HOMELINE_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HOMELINE_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HOMELINE_TABL = value
                Me.SendPropertyChanged("ED_HOMELINE_TABL")
            End If
        End Set
    End Property

    Private _ED_HOMELINE As String

    ''' <summary>
    ''' Sixteen characters.
    ''' </summary>
    <Column(Storage:="_ED_HOMELINE", DbType:="VarChar(16)")> _
    Public Property ED_HOMELINE() As String
        Get
            Return Me._ED_HOMELINE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HOMELINE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HOMELINE = value
                Me.SendPropertyChanged("ED_HOMELINE")
            End If
        End Set
    End Property

    Private _ED_HOMEWRKCNT_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_HOMEWRKCNT.
    ''' </summary>
    <Column(Storage:="_ED_HOMEWRKCNT_TABL", DbType:="VarChar(4)")> _
    Public Property ED_HOMEWRKCNT_TABL() As String
        Get
            Return Me._ED_HOMEWRKCNT_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HOMEWRKCNT_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HOMEWRKCNT_TABL = value
                Me.SendPropertyChanged("ED_HOMEWRKCNT_TABL")
            End If
        End Set
    End Property

    Private _ED_HOMEWRKCNT As String

    ''' <summary>
    ''' Sixteen characters.
    ''' </summary>
    <Column(Storage:="_ED_HOMEWRKCNT", DbType:="VarChar(16)")> _
    Public Property ED_HOMEWRKCNT() As String
        Get
            Return Me._ED_HOMEWRKCNT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HOMEWRKCNT, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HOMEWRKCNT = value
                Me.SendPropertyChanged("ED_HOMEWRKCNT")
            End If
        End Set
    End Property

    Private _ED_LDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date, kept as its own column apart from ED_LTIME.
    ''' </summary>
    <Column(Storage:="_ED_LDATE", DbType:="DateTime")> _
    Public Property ED_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._ED_LDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LDATE = value
                Me.SendPropertyChanged("ED_LDATE")
            End If
        End Set
    End Property

    Private _ED_LTIME As String

    ''' <summary>
    ''' Held as eight characters of text rather than a time type, so sorting or comparing compares
    ''' characters, not clock values.
    ''' </summary>
    <Column(Storage:="_ED_LTIME", DbType:="VarChar(8)")> _
    Public Property ED_LTIME() As String
        Get
            Return Me._ED_LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LTIME = value
                Me.SendPropertyChanged("ED_LTIME")
            End If
        End Set
    End Property

    Private _ED_LUSER As String

    ''' <summary>
    ''' Twenty-five characters of text. Nothing in this class fills it automatically; whatever code
    ''' sets it decides its content.
    ''' </summary>
    <Column(Storage:="_ED_LUSER", DbType:="VarChar(25)")> _
    Public Property ED_LUSER() As String
        Get
            Return Me._ED_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LUSER = value
                Me.SendPropertyChanged("ED_LUSER")
            End If
        End Set
    End Property

    Private _ED_EXTRANN As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_EXTRANN", DbType:="Decimal(18,4)")> _
    Public Property ED_EXTRANN() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_EXTRANN
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_EXTRANN.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EXTRANN = value
                Me.SendPropertyChanged("ED_EXTRANN")
            End If
        End Set
    End Property

    Private _ED_QTBTORRSP As String

    ''' <summary>
    ''' One-character code.
    ''' </summary>
    <Column(Storage:="_ED_QTBTORRSP", DbType:="VarChar(1)")> _
    Public Property ED_QTBTORRSP() As String
        Get
            Return Me._ED_QTBTORRSP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_QTBTORRSP, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_QTBTORRSP = value
                Me.SendPropertyChanged("ED_QTBTORRSP")
            End If
        End Set
    End Property

    Private _ED_DRIVERLIC As String

    ''' <summary>
    ''' Thirty characters of text.
    ''' </summary>
    <Column(Storage:="_ED_DRIVERLIC", DbType:="VarChar(30)")> _
    Public Property ED_DRIVERLIC() As String
        Get
            Return Me._ED_DRIVERLIC
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_DRIVERLIC, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DRIVERLIC = value
                Me.SendPropertyChanged("ED_DRIVERLIC")
            End If
        End Set
    End Property

    Private _ED_LICPLATE1 As String

    ''' <summary>
    ''' Thirty characters. It has a numbered twin, ED_LICPLATE2, of the same width.
    ''' </summary>
    <Column(Storage:="_ED_LICPLATE1", DbType:="VarChar(30)")> _
    Public Property ED_LICPLATE1() As String
        Get
            Return Me._ED_LICPLATE1
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_LICPLATE1, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LICPLATE1 = value
                Me.SendPropertyChanged("ED_LICPLATE1")
            End If
        End Set
    End Property

    Private _ED_LICPLATE2 As String

    ''' <summary>
    ''' Same mapping as ED_LICPLATE1.
    ''' </summary>
    <Column(Storage:="_ED_LICPLATE2", DbType:="VarChar(30)")> _
    Public Property ED_LICPLATE2() As String
        Get
            Return Me._ED_LICPLATE2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_LICPLATE2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LICPLATE2 = value
                Me.SendPropertyChanged("ED_LICPLATE2")
            End If
        End Set
    End Property

    Private _ED_LOCKER As String

    ''' <summary>
    ''' Six characters.
    ''' </summary>
    <Column(Storage:="_ED_LOCKER", DbType:="VarChar(6)")> _
    Public Property ED_LOCKER() As String
        Get
            Return Me._ED_LOCKER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_LOCKER, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_LOCKER = value
                Me.SendPropertyChanged("ED_LOCKER")
            End If
        End Set
    End Property

    Private _ED_COMBINATION As String

    ''' <summary>
    ''' Eight characters of text, stored as entered with no formatting applied.
    ''' </summary>
    <Column(Storage:="_ED_COMBINATION", DbType:="VarChar(8)")> _
    Public Property ED_COMBINATION() As String
        Get
            Return Me._ED_COMBINATION
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_COMBINATION, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_COMBINATION = value
                Me.SendPropertyChanged("ED_COMBINATION")
            End If
        End Set
    End Property

    Private _ED_HEALTHCARD As String

    ''' <summary>
    ''' Fifteen characters of text.
    ''' </summary>
    <Column(Storage:="_ED_HEALTHCARD", DbType:="VarChar(15)")> _
    Public Property ED_HEALTHCARD() As String
        Get
            Return Me._ED_HEALTHCARD
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HEALTHCARD, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HEALTHCARD = value
                Me.SendPropertyChanged("ED_HEALTHCARD")
            End If
        End Set
    End Property

    Private _ED_VERSION As String

    ''' <summary>
    ''' Six characters of text. It is an ordinary column here, not a LINQ to SQL row version,
    ''' because its attribute has no IsVersion flag.
    ''' </summary>
    <Column(Storage:="_ED_VERSION", DbType:="VarChar(6)")> _
    Public Property ED_VERSION() As String
        Get
            Return Me._ED_VERSION
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_VERSION, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_VERSION = value
                Me.SendPropertyChanged("ED_VERSION")
            End If
        End Set
    End Property

    Private _ED_EXPIRYDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date.
    ''' </summary>
    <Column(Storage:="_ED_EXPIRYDATE", DbType:="DateTime")> _
    Public Property ED_EXPIRYDATE() As System.Nullable(Of Date)
        Get
            Return Me._ED_EXPIRYDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_EXPIRYDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EXPIRYDATE = value
                Me.SendPropertyChanged("ED_EXPIRYDATE")
            End If
        End Set
    End Property

    Private _ED_TYPEVEHICLE As String

    ''' <summary>
    ''' Thirty characters.
    ''' </summary>
    <Column(Storage:="_ED_TYPEVEHICLE", DbType:="VarChar(30)")> _
    Public Property ED_TYPEVEHICLE() As String
        Get
            Return Me._ED_TYPEVEHICLE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_TYPEVEHICLE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_TYPEVEHICLE = value
                Me.SendPropertyChanged("ED_TYPEVEHICLE")
            End If
        End Set
    End Property

    Private _ED_PARKPERMIT1 As String

    ''' <summary>
    ''' Thirty characters, with a twin below.
    ''' </summary>
    <Column(Storage:="_ED_PARKPERMIT1", DbType:="VarChar(30)")> _
    Public Property ED_PARKPERMIT1() As String
        Get
            Return Me._ED_PARKPERMIT1
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PARKPERMIT1, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PARKPERMIT1 = value
                Me.SendPropertyChanged("ED_PARKPERMIT1")
            End If
        End Set
    End Property

    Private _ED_PARKPERMIT2 As String

    ''' <summary>
    ''' Same mapping as ED_PARKPERMIT1.
    ''' </summary>
    <Column(Storage:="_ED_PARKPERMIT2", DbType:="VarChar(30)")> _
    Public Property ED_PARKPERMIT2() As String
        Get
            Return Me._ED_PARKPERMIT2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PARKPERMIT2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PARKPERMIT2 = value
                Me.SendPropertyChanged("ED_PARKPERMIT2")
            End If
        End Set
    End Property

    Private _ED_HIRECODE_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_HIRECODE.
    ''' </summary>
    <Column(Storage:="_ED_HIRECODE_TABL", DbType:="VarChar(4)")> _
    Public Property ED_HIRECODE_TABL() As String
        Get
            Return Me._ED_HIRECODE_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HIRECODE_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HIRECODE_TABL = value
                Me.SendPropertyChanged("ED_HIRECODE_TABL")
            End If
        End Set
    End Property

    Private _ED_HIRECODE As String

    ''' <summary>
    ''' Unlike most _TABL pairs, the value column is also only four characters wide.
    ''' </summary>
    <Column(Storage:="_ED_HIRECODE", DbType:="VarChar(4)")> _
    Public Property ED_HIRECODE() As String
        Get
            Return Me._ED_HIRECODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_HIRECODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_HIRECODE = value
                Me.SendPropertyChanged("ED_HIRECODE")
            End If
        End Set
    End Property

    Private _ED_EML As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_EML", DbType:="Decimal(18,4)")> _
    Public Property ED_EML() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_EML
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_EML.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EML = value
                Me.SendPropertyChanged("ED_EML")
            End If
        End Set
    End Property

    Private _ED_EMLT As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable. This class does not relate it to ED_EML.
    ''' </summary>
    <Column(Storage:="_ED_EMLT", DbType:="Decimal(18,4)")> _
    Public Property ED_EMLT() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_EMLT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_EMLT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_EMLT = value
                Me.SendPropertyChanged("ED_EMLT")
            End If
        End Set
    End Property

    Private _ED_OUTADDR As String

    ''' <summary>
    ''' Forty characters, but VarChar, unlike the Unicode ED_ADDR1 of the same width. This starts a
    ''' five-column set of non-Unicode text columns.
    ''' </summary>
    <Column(Storage:="_ED_OUTADDR", DbType:="VarChar(40)")> _
    Public Property ED_OUTADDR() As String
        Get
            Return Me._ED_OUTADDR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_OUTADDR, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_OUTADDR = value
                Me.SendPropertyChanged("ED_OUTADDR")
            End If
        End Set
    End Property

    Private _ED_OUTCITY As String

    ''' <summary>
    ''' Thirty non-Unicode characters, the same width as ED_CITY but without Unicode.
    ''' </summary>
    <Column(Storage:="_ED_OUTCITY", DbType:="VarChar(30)")> _
    Public Property ED_OUTCITY() As String
        Get
            Return Me._ED_OUTCITY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_OUTCITY, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_OUTCITY = value
                Me.SendPropertyChanged("ED_OUTCITY")
            End If
        End Set
    End Property

    Private _ED_OUTPROV As String

    ''' <summary>
    ''' Only two characters, against ten Unicode characters for ED_PROV. A value copied over from
    ''' ED_PROV may not fit.
    ''' </summary>
    <Column(Storage:="_ED_OUTPROV", DbType:="VarChar(2)")> _
    Public Property ED_OUTPROV() As String
        Get
            Return Me._ED_OUTPROV
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_OUTPROV, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_OUTPROV = value
                Me.SendPropertyChanged("ED_OUTPROV")
            End If
        End Set
    End Property

    Private _ED_OUTCOUNTRY As String

    ''' <summary>
    ''' Ten characters, like ED_COUNTRY.
    ''' </summary>
    <Column(Storage:="_ED_OUTCOUNTRY", DbType:="VarChar(10)")> _
    Public Property ED_OUTCOUNTRY() As String
        Get
            Return Me._ED_OUTCOUNTRY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_OUTCOUNTRY, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_OUTCOUNTRY = value
                Me.SendPropertyChanged("ED_OUTCOUNTRY")
            End If
        End Set
    End Property

    Private _ED_OUTPCODE As String

    ''' <summary>
    ''' Fifteen characters, like ED_PCODE.
    ''' </summary>
    <Column(Storage:="_ED_OUTPCODE", DbType:="VarChar(15)")> _
    Public Property ED_OUTPCODE() As String
        Get
            Return Me._ED_OUTPCODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_OUTPCODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_OUTPCODE = value
                Me.SendPropertyChanged("ED_OUTPCODE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable(Of Boolean) gives three states: Nothing, False and True.
    ''' </summary>
    Private _ED_OUTADDRT4 As System.Nullable(Of Boolean)

    ''' <summary>
    ''' Bit without NOT NULL, so NULL is allowed and matches Nothing in the field.
    ''' </summary>
    <Column(Storage:="_ED_OUTADDRT4", DbType:="Bit")> _
    Public Property ED_OUTADDRT4() As System.Nullable(Of Boolean)
        Get
            Return Me._ED_OUTADDRT4
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            ' Moving from Nothing to False counts as a change and raises both events, even though
            ' both may look "off" in a checkbox.
            If (Me._ED_OUTADDRT4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_OUTADDRT4 = value
                Me.SendPropertyChanged("ED_OUTADDRT4")
            End If
        End Set
    End Property

    Private _ED_OTBANK As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_OTBANK", DbType:="Decimal(18,4)")> _
    Public Property ED_OTBANK() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_OTBANK
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_OTBANK.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_OTBANK = value
                Me.SendPropertyChanged("ED_OTBANK")
            End If
        End Set
    End Property

    Private _ED_OTBANKT As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_OTBANKT", DbType:="Decimal(18,4)")> _
    Public Property ED_OTBANKT() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_OTBANKT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_OTBANKT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_OTBANKT = value
                Me.SendPropertyChanged("ED_OTBANKT")
            End If
        End Set
    End Property

    Private _ED_SFDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date.
    ''' </summary>
    <Column(Storage:="_ED_SFDATE", DbType:="DateTime")> _
    Public Property ED_SFDATE() As System.Nullable(Of Date)
        Get
            Return Me._ED_SFDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_SFDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SFDATE = value
                Me.SendPropertyChanged("ED_SFDATE")
            End If
        End Set
    End Property

    Private _ED_STDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date. Nothing checks it against ED_SFDATE.
    ''' </summary>
    <Column(Storage:="_ED_STDATE", DbType:="DateTime")> _
    Public Property ED_STDATE() As System.Nullable(Of Date)
        Get
            Return Me._ED_STDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_STDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_STDATE = value
                Me.SendPropertyChanged("ED_STDATE")
            End If
        End Set
    End Property

    Private _ED_TRANSITABA As String

    ''' <summary>
    ''' Fifteen characters. It has numbered twins 2 and 3 of the same width, which line up with the
    ''' three deposit sets by suffix only.
    ''' </summary>
    <Column(Storage:="_ED_TRANSITABA", DbType:="VarChar(15)")> _
    Public Property ED_TRANSITABA() As String
        Get
            Return Me._ED_TRANSITABA
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_TRANSITABA, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_TRANSITABA = value
                Me.SendPropertyChanged("ED_TRANSITABA")
            End If
        End Set
    End Property

    Private _ED_TRANSITABA2 As String

    ''' <summary>
    ''' Same mapping as ED_TRANSITABA.
    ''' </summary>
    <Column(Storage:="_ED_TRANSITABA2", DbType:="VarChar(15)")> _
    Public Property ED_TRANSITABA2() As String
        Get
            Return Me._ED_TRANSITABA2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_TRANSITABA2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_TRANSITABA2 = value
                Me.SendPropertyChanged("ED_TRANSITABA2")
            End If
        End Set
    End Property

    Private _ED_TRANSITABA3 As String

    ''' <summary>
    ''' Same mapping as ED_TRANSITABA.
    ''' </summary>
    <Column(Storage:="_ED_TRANSITABA3", DbType:="VarChar(15)")> _
    Public Property ED_TRANSITABA3() As String
        Get
            Return Me._ED_TRANSITABA3
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_TRANSITABA3, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_TRANSITABA3 = value
                Me.SendPropertyChanged("ED_TRANSITABA3")
            End If
        End Set
    End Property

    Private _ED_BADGEID As String

    ''' <summary>
    ''' Fifteen characters of text.
    ''' </summary>
    <Column(Storage:="_ED_BADGEID", DbType:="VarChar(15)")> _
    Public Property ED_BADGEID() As String
        Get
            Return Me._ED_BADGEID
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BADGEID, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BADGEID = value
                Me.SendPropertyChanged("ED_BADGEID")
            End If
        End Set
    End Property

    Private _ED_MIDNAME As String

    ''' <summary>
    ''' Thirty Unicode characters. FULL_NAME does not include this value.
    ''' </summary>
    <Column(Storage:="_ED_MIDNAME", DbType:="NVarChar(30)")> _
    Public Property ED_MIDNAME() As String
        Get
            Return Me._ED_MIDNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_MIDNAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_MIDNAME = value
                Me.SendPropertyChanged("ED_MIDNAME")
            End If
        End Set
    End Property

    Private _ED_ALIAS As String

    ''' <summary>
    ''' Thirty Unicode characters, also not part of FULL_NAME.
    ''' </summary>
    <Column(Storage:="_ED_ALIAS", DbType:="NVarChar(30)")> _
    Public Property ED_ALIAS() As String
        Get
            Return Me._ED_ALIAS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_ALIAS, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ALIAS = value
                Me.SendPropertyChanged("ED_ALIAS")
            End If
        End Set
    End Property

    Private _ED_POINT As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_POINT", DbType:="Decimal(18,4)")> _
    Public Property ED_POINT() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_POINT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_POINT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_POINT = value
                Me.SendPropertyChanged("ED_POINT")
            End If
        End Set
    End Property

    Private _ED_SHIFT As String

    ''' <summary>
    ''' Four characters, narrower than ED_HOMESHIFT; the two are separate columns.
    ''' </summary>
    <Column(Storage:="_ED_SHIFT", DbType:="VarChar(4)")> _
    Public Property ED_SHIFT() As String
        Get
            Return Me._ED_SHIFT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_SHIFT, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SHIFT = value
                Me.SendPropertyChanged("ED_SHIFT")
            End If
        End Set
    End Property

    Private _ED_PT_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_PT, declared far from it.
    ''' </summary>
    <Column(Storage:="_ED_PT_TABL", DbType:="VarChar(4)")> _
    Public Property ED_PT_TABL() As String
        Get
            Return Me._ED_PT_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_PT_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PT_TABL = value
                Me.SendPropertyChanged("ED_PT_TABL")
            End If
        End Set
    End Property

    Private _ED_BENEFIT_GROUP_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_BENEFIT_GROUP.
    ''' </summary>
    <Column(Storage:="_ED_BENEFIT_GROUP_TABL", DbType:="VarChar(4)")> _
    Public Property ED_BENEFIT_GROUP_TABL() As String
        Get
            Return Me._ED_BENEFIT_GROUP_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BENEFIT_GROUP_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BENEFIT_GROUP_TABL = value
                Me.SendPropertyChanged("ED_BENEFIT_GROUP_TABL")
            End If
        End Set
    End Property

    Private _ED_BENEFIT_GROUP As String

    ''' <summary>
    ''' Ten characters.
    ''' </summary>
    <Column(Storage:="_ED_BENEFIT_GROUP", DbType:="VarChar(10)")> _
    Public Property ED_BENEFIT_GROUP() As String
        Get
            Return Me._ED_BENEFIT_GROUP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BENEFIT_GROUP, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BENEFIT_GROUP = value
                Me.SendPropertyChanged("ED_BENEFIT_GROUP")
            End If
        End Set
    End Property

    Private _ED_INTERNAL As System.Nullable(Of Boolean)

    ''' <summary>
    ''' Nullable Bit with three states. Nothing means NULL in the table, not False.
    ''' </summary>
    <Column(Storage:="_ED_INTERNAL", DbType:="Bit")> _
    Public Property ED_INTERNAL() As System.Nullable(Of Boolean)
        Get
            Return Me._ED_INTERNAL
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            ' Nothing against False counts as different, so clearing the value raises both events.
            If (Me._ED_INTERNAL.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_INTERNAL = value
                Me.SendPropertyChanged("ED_INTERNAL")
            End If
        End Set
    End Property

    Private _ED_DISCIPLINENEXT As System.Nullable(Of Integer)

    ''' <summary>
    ''' Nullable Int. Nothing stays NULL; the class does not compute or increment this value.
    ''' </summary>
    <Column(Storage:="_ED_DISCIPLINENEXT", DbType:="Int")> _
    Public Property ED_DISCIPLINENEXT() As System.Nullable(Of Integer)
        Get
            Return Me._ED_DISCIPLINENEXT
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nothing over 0 is a change, and 1 over 1 is not.
            If (Me._ED_DISCIPLINENEXT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_DISCIPLINENEXT = value
                Me.SendPropertyChanged("ED_DISCIPLINENEXT")
            End If
        End Set
    End Property

    Private _ED_SALDIST As String

    ''' <summary>
    ''' Ten characters.
    ''' </summary>
    <Column(Storage:="_ED_SALDIST", DbType:="VarChar(10)")> _
    Public Property ED_SALDIST() As String
        Get
            Return Me._ED_SALDIST
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_SALDIST, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_SALDIST = value
                Me.SendPropertyChanged("ED_SALDIST")
            End If
        End Set
    End Property

    Private _ED_VADIM1_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_VADIM1.
    ''' </summary>
    <Column(Storage:="_ED_VADIM1_TABL", DbType:="VarChar(4)")> _
    Public Property ED_VADIM1_TABL() As String
        Get
            Return Me._ED_VADIM1_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_VADIM1_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_VADIM1_TABL = value
                Me.SendPropertyChanged("ED_VADIM1_TABL")
            End If
        End Set
    End Property

    Private _ED_VADIM1 As String

    ''' <summary>
    ''' Ten characters.
    ''' </summary>
    <Column(Storage:="_ED_VADIM1", DbType:="VarChar(10)")> _
    Public Property ED_VADIM1() As String
        Get
            Return Me._ED_VADIM1
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_VADIM1, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_VADIM1 = value
                Me.SendPropertyChanged("ED_VADIM1")
            End If
        End Set
    End Property

    Private _ED_VADIM2_TABL As String

    ''' <summary>
    ''' Four-character partner column for ED_VADIM2.
    ''' </summary>
    <Column(Storage:="_ED_VADIM2_TABL", DbType:="VarChar(4)")> _
    Public Property ED_VADIM2_TABL() As String
        Get
            Return Me._ED_VADIM2_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_VADIM2_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_VADIM2_TABL = value
                Me.SendPropertyChanged("ED_VADIM2_TABL")
            End If
        End Set
    End Property

    Private _ED_VADIM2 As String

    ''' <summary>
    ''' Ten characters.
    ''' </summary>
    <Column(Storage:="_ED_VADIM2", DbType:="VarChar(10)")> _
    Public Property ED_VADIM2() As String
        Get
            Return Me._ED_VADIM2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_VADIM2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_VADIM2 = value
                Me.SendPropertyChanged("ED_VADIM2")
            End If
        End Set
    End Property

    Private _ED_WORKCOUNTRY As String

    ''' <summary>
    ''' Ten characters, like ED_COUNTRY and ED_OUTCOUNTRY.
    ''' </summary>
    <Column(Storage:="_ED_WORKCOUNTRY", DbType:="VarChar(10)")> _
    Public Property ED_WORKCOUNTRY() As String
        Get
            Return Me._ED_WORKCOUNTRY
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_WORKCOUNTRY, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_WORKCOUNTRY = value
                Me.SendPropertyChanged("ED_WORKCOUNTRY")
            End If
        End Set
    End Property

    Private _ED_BONUSDEPT As String

    ''' <summary>
    ''' Fifteen characters. It is text, unlike the seven-character ED_DEPTNO.
    ''' </summary>
    <Column(Storage:="_ED_BONUSDEPT", DbType:="VarChar(15)")> _
    Public Property ED_BONUSDEPT() As String
        Get
            Return Me._ED_BONUSDEPT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_BONUSDEPT, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_BONUSDEPT = value
                Me.SendPropertyChanged("ED_BONUSDEPT")
            End If
        End Set
    End Property

    Private _ED_NOTELIGIBLE As System.Nullable(Of Boolean)

    ''' <summary>
    ''' Nullable Bit. The class does not tie it to ED_ELIGIBLE, which is a date.
    ''' </summary>
    <Column(Storage:="_ED_NOTELIGIBLE", DbType:="Bit")> _
    Public Property ED_NOTELIGIBLE() As System.Nullable(Of Boolean)
        Get
            Return Me._ED_NOTELIGIBLE
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._ED_NOTELIGIBLE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_NOTELIGIBLE = value
                Me.SendPropertyChanged("ED_NOTELIGIBLE")
            End If
        End Set
    End Property

    Private _ED_PENPCT As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4). A value such as 0.055 is kept as 0.0550.
    ''' </summary>
    <Column(Storage:="_ED_PENPCT", DbType:="Decimal(18,4)")> _
    Public Property ED_PENPCT() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_PENPCT
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_PENPCT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PENPCT = value
                Me.SendPropertyChanged("ED_PENPCT")
            End If
        End Set
    End Property

    Private _ED_VADIM_COMP As String

    ''' <summary>
    ''' Two characters.
    ''' </summary>
    <Column(Storage:="_ED_VADIM_COMP", DbType:="VarChar(2)")> _
    Public Property ED_VADIM_COMP() As String
        Get
            Return Me._ED_VADIM_COMP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_VADIM_COMP, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_VADIM_COMP = value
                Me.SendPropertyChanged("ED_VADIM_COMP")
            End If
        End Set
    End Property

    Private _ED_ANNVAC As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_ANNVAC", DbType:="Decimal(18,4)")> _
    Public Property ED_ANNVAC() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_ANNVAC
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_ANNVAC.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ANNVAC = value
                Me.SendPropertyChanged("ED_ANNVAC")
            End If
        End Set
    End Property

    Private _ED_ANNSICK As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable.
    ''' </summary>
    <Column(Storage:="_ED_ANNSICK", DbType:="Decimal(18,4)")> _
    Public Property ED_ANNSICK() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_ANNSICK
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_ANNSICK.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_ANNSICK = value
                Me.SendPropertyChanged("ED_ANNSICK")
            End If
        End Set
    End Property

    Private _ED_USER_TEXT1 As String

    ''' <summary>
    ''' Twenty characters. It has a twin, ED_USER_TEXT2.
    ''' </summary>
    <Column(Storage:="_ED_USER_TEXT1", DbType:="VarChar(20)")> _
    Public Property ED_USER_TEXT1() As String
        Get
            Return Me._ED_USER_TEXT1
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_USER_TEXT1, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_USER_TEXT1 = value
                Me.SendPropertyChanged("ED_USER_TEXT1")
            End If
        End Set
    End Property

    Private _ED_USER_TEXT2 As String

    ''' <summary>
    ''' Same mapping as ED_USER_TEXT1.
    ''' </summary>
    <Column(Storage:="_ED_USER_TEXT2", DbType:="VarChar(20)")> _
    Public Property ED_USER_TEXT2() As String
        Get
            Return Me._ED_USER_TEXT2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ED_USER_TEXT2, value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_USER_TEXT2 = value
                Me.SendPropertyChanged("ED_USER_TEXT2")
            End If
        End Set
    End Property

    Private _ED_USER_NUM1 As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4), nullable, with a twin ED_USER_NUM2.
    ''' </summary>
    <Column(Storage:="_ED_USER_NUM1", DbType:="Decimal(18,4)")> _
    Public Property ED_USER_NUM1() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_USER_NUM1
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_USER_NUM1.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_USER_NUM1 = value
                Me.SendPropertyChanged("ED_USER_NUM1")
            End If
        End Set
    End Property

    Private _ED_USER_NUM2 As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Same mapping as ED_USER_NUM1.
    ''' </summary>
    <Column(Storage:="_ED_USER_NUM2", DbType:="Decimal(18,4)")> _
    Public Property ED_USER_NUM2() As System.Nullable(Of Decimal)
        Get
            Return Me._ED_USER_NUM2
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._ED_USER_NUM2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_USER_NUM2 = value
                Me.SendPropertyChanged("ED_USER_NUM2")
            End If
        End Set
    End Property

    Private _ED_USER_DATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date.
    ''' </summary>
    <Column(Storage:="_ED_USER_DATE", DbType:="DateTime")> _
    Public Property ED_USER_DATE() As System.Nullable(Of Date)
        Get
            Return Me._ED_USER_DATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_USER_DATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_USER_DATE = value
                Me.SendPropertyChanged("ED_USER_DATE")
            End If
        End Set
    End Property

    Private _ED_PTEDATE As System.Nullable(Of Date)

    ''' <summary>
    ''' Nullable date.
    ''' </summary>
    <Column(Storage:="_ED_PTEDATE", DbType:="DateTime")> _
    Public Property ED_PTEDATE() As System.Nullable(Of Date)
        Get
            Return Me._ED_PTEDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._ED_PTEDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PTEDATE = value
                Me.SendPropertyChanged("ED_PTEDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable(Of Boolean), the last mapped column.
    ''' </summary>
    Private _ED_PENPCTFIXED As System.Nullable(Of Boolean)

    ''' <summary>
    ''' Bit without NOT NULL, so three states are stored: NULL, 0 and 1.
    ''' </summary>
    <Column(Storage:="_ED_PENPCTFIXED", DbType:="Bit")> _
    Public Property ED_PENPCTFIXED() As System.Nullable(Of Boolean)
        Get
            Return Me._ED_PENPCTFIXED
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            ' Same three-state test as the other nullable Bit columns: Nothing, False and True
            ' each count as different from one another.
            If (Me._ED_PENPCTFIXED.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._ED_PENPCTFIXED = value
                Me.SendPropertyChanged("ED_PENPCTFIXED")
            End If
        End Set
    End Property


End Class
