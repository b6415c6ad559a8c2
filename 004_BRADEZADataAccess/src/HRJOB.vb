' Maps one row of the dbo.HRJOB table to an object that LINQ to SQL can load, track and write
' back. Each column is a private field paired with a public property; the property's
' ColumnAttribute names that field as Storage and gives the SQL type. Each setter sends a real
' change through SendPropertyChanging, then the field write, then SendPropertyChanged. Those
' events tell a DataContext or a bound control about an edit both before and after the field
' changes. JB_CODE is the primary key and the database fills JB_ID. Every other column is a String
' or Nullable value, and no setter validates its input.
Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

''' <summary>
''' LINQ to SQL takes the schema-qualified name dbo.HRJOB from this attribute for the statements it
''' generates. Only members carrying a ColumnAttribute become columns, so the shared event-args
''' field below is never mapped.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HRJOB")> _
Public Class HRJOB
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One instance is shared by every HRJOB and reused for each PropertyChanging event, so a
    ''' setter allocates nothing for the "changing" notice. Its property name is empty, so a
    ''' PropertyChanging handler cannot tell which column is about to change. PropertyChanged, by
    ''' contrast, carries the name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' The backing fields hold column values as LINQ to SQL materializes them. Each ColumnAttribute
    ''' names its field in Storage, so values read from the database go straight into these fields.
    ''' This bypasses the setters, so loading a row raises no change events.
    ''' </summary>
    Private _JB_COMPNO As String

    Private _JB_CODE As String

    Private _JB_DESCR As String

    Private _JB_DESCR2 As String

    ''' <summary>
    ''' This is a plain Integer, not Nullable, so it reads 0 on a new object until the database
    ''' supplies the identity value after insert.
    ''' </summary>
    Private _JB_ID As Integer

    Private _JB_ORG_TABL As String

    Private _JB_ORG As String

    ''' <summary>
    ''' Nothing here stands for SQL NULL and is a distinct state from 0. The setter treats a move
    ''' between them as a change.
    ''' </summary>
    Private _JB_POINTS As System.Nullable(Of Decimal)

    Private _JB_GRPCD_TABL As String

    Private _JB_GRPCD As String

    Private _JB_SALCD As String

    Private _JB_REPTAU As String

    Private _JB_REPTAU2 As String

    Private _JB_REPTAU3 As String

    Private _JB_STATUS_TABL As String

    Private _JB_STATUS As String

    Private _JB_NBRPOS As System.Nullable(Of Decimal)

    Private _JB_FTENUM As System.Nullable(Of Decimal)

    Private _JB_FTETOTNU As System.Nullable(Of Decimal)

    Private _JB_FTEHRS As System.Nullable(Of Decimal)

    Private _JB_FTETOTHR As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Byte matches the TinyInt column, so the value is limited to 0 to 255 before it ever reaches
    ''' the database.
    ''' </summary>
    Private _JB_MIDPOINT As System.Nullable(Of Byte)

    Private _JB_NBRFIL As System.Nullable(Of Decimal)

    Private _JB_PROVGRP As String

    Private _JB_FEDGRP As String

    ''' <summary>
    ''' _JB_S1 through _JB_S11 are eleven separate nullable decimal columns, with no array or loop
    ''' over them. Adding another means a new field, a new property and a new ColumnAttribute.
    ''' </summary>
    Private _JB_S1 As System.Nullable(Of Decimal)

    Private _JB_S2 As System.Nullable(Of Decimal)

    Private _JB_S3 As System.Nullable(Of Decimal)

    Private _JB_S4 As System.Nullable(Of Decimal)

    Private _JB_S5 As System.Nullable(Of Decimal)

    Private _JB_S6 As System.Nullable(Of Decimal)

    Private _JB_S7 As System.Nullable(Of Decimal)

    Private _JB_S8 As System.Nullable(Of Decimal)

    Private _JB_S9 As System.Nullable(Of Decimal)

    Private _JB_S10 As System.Nullable(Of Decimal)

    Private _JB_S11 As System.Nullable(Of Decimal)

    Private _JB_LTIME As String

    Private _JB_LUSER As String

    ''' <summary>
    ''' A Nullable(Of Date) lets a NULL column load as Nothing instead of forcing a placeholder
    ''' date.
    ''' </summary>
    Private _JB_LDATE As System.Nullable(Of Date)

    Private _JB_BAND As String

    Private _JB_WF1 As String

    Private _JB_WF2 As String

    Private _JB_WF_TABL As String

    Private _JB_DESC_LINK As String

    Private _JB_LOCGROUP_TABL As String

    Private _JB_LOCGROUP As String

    ''' <summary>
    ''' _JB_S1A through _JB_S11A are a second set of eleven decimal columns with the same type and
    ''' setter shape as _JB_S1 through _JB_S11.
    ''' </summary>
    Private _JB_S1A As System.Nullable(Of Decimal)

    Private _JB_S2A As System.Nullable(Of Decimal)

    Private _JB_S3A As System.Nullable(Of Decimal)

    Private _JB_S4A As System.Nullable(Of Decimal)

    Private _JB_S5A As System.Nullable(Of Decimal)

    Private _JB_S6A As System.Nullable(Of Decimal)

    Private _JB_S7A As System.Nullable(Of Decimal)

    Private _JB_S8A As System.Nullable(Of Decimal)

    Private _JB_S9A As System.Nullable(Of Decimal)

    Private _JB_S10A As System.Nullable(Of Decimal)

    Private _JB_S11A As System.Nullable(Of Decimal)

    Private _JB_DHRS As System.Nullable(Of Decimal)

    Private _JB_MACHINE_NUM As String

    ''' <summary>
    ''' The constructor runs BaseEntity's parameterless constructor and sets no field. A new HRJOB
    ''' therefore starts with every String as Nothing, every Nullable empty and JB_ID at 0. LINQ to
    ''' SQL also needs this parameterless constructor to build objects from query results.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' No CanBeNull is given, so the column accepts NULL. The three-character limit is not checked
    ''' here; a longer string is left to the database to reject when changes are submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_COMPNO", DbType:="VarChar(3)")> _
    Public Property JB_COMPNO() As String
        Get
            Return Me._JB_COMPNO
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side. Nothing against Nothing
            ' counts as equal, but Nothing against "" does not, so going from Nothing to "" raises
            ' both events and later writes an empty string instead of NULL. The comparison is
            ' ordinal and case-sensitive, so "ab" to "AB" counts as a change.
            If (String.Equals(Me._JB_COMPNO, value) = False) Then
                ' The changing event must fire before the field is written, so a listener can
                ' still read the old value. LINQ to SQL's change tracker uses this moment to copy
                ' the original state on the first edit. Raising it after the assignment would give
                ' the tracker the new value as the original.
                Me.SendPropertyChanging()
                Me._JB_COMPNO = value
                ' The string must match the property name exactly. The compiler does not check it,
                ' and listeners such as data-bound controls filter on this name to decide what to
                ' refresh.
                Me.SendPropertyChanged("JB_COMPNO")
            End If
        End Set
    End Property

    ''' <summary>
    ''' JB_CODE is the only primary key, so LINQ to SQL identifies the object by it. Within one
    ''' DataContext, two queries that return the same code give back the same instance, and updates
    ''' and deletes locate the row by this value. CanBeNull False marks the column as required, and
    ''' an insert with Nothing here fails at the database.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_CODE", DbType:="VarChar(6) NOT NULL", CanBeNull:=False, IsPrimaryKey:=True)> _
            Public Property JB_CODE() As String
        Get
            Return Me._JB_CODE
        End Get
        Set(ByVal value As String)
            ' The key uses the same equality guard and event order as every other column. Nothing
            ' in this class stops a caller from editing the key of a loaded object.
            If (String.Equals(Me._JB_CODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_CODE = value
                Me.SendPropertyChanged("JB_CODE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both description columns allow 50 characters. The setter compares and stores the text
    ''' without trimming or any length check.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_DESCR", DbType:="VarChar(50)")> _
    Public Property JB_DESCR() As String
        Get
            Return Me._JB_DESCR
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_DESCR, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_DESCR = value
                Me.SendPropertyChanged("JB_DESCR")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_DESCR2", DbType:="VarChar(50)")> _
    Public Property JB_DESCR2() As String
        Get
            Return Me._JB_DESCR2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_DESCR2, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_DESCR2 = value
                Me.SendPropertyChanged("JB_DESCR2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsDbGenerated keeps this column out of INSERT statements, so the database supplies the
    ''' value. AutoSync.Always reads it back after both insert and update through the Storage field,
    ''' which skips the setter and raises no events. It is not marked IsPrimaryKey, so object
    ''' identity still rests on JB_CODE.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_ID", AutoSync:=AutoSync.Always, DbType:="Int NOT NULL IDENTITY", IsDbGenerated:=True)> _
    Public Property JB_ID() As Integer
        Get
            Return Me._JB_ID
        End Get
        Set(ByVal value As Integer)
            ' This Integer comparison has no Nothing case. A value assigned before insert is not
            ' sent, because the column is database-generated, and the synced value replaces it
            ' afterwards.
            If ((Me._JB_ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_ID = value
                Me.SendPropertyChanged("JB_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The columns ending in _TABL sit beside a column of a similar name, but this class never
    ''' reads the two together. Any rule linking them must live outside this entity.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_ORG_TABL", DbType:="VarChar(4)")> _
    Public Property JB_ORG_TABL() As String
        Get
            Return Me._JB_ORG_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_ORG_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_ORG_TABL = value
                Me.SendPropertyChanged("JB_ORG_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_ORG", DbType:="VarChar(4)")> _
    Public Property JB_ORG() As String
        Get
            Return Me._JB_ORG
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_ORG, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_ORG = value
                Me.SendPropertyChanged("JB_ORG")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,4) allows 18 digits in total with 4 after the point. That leaves 14 before it, so
    ''' the largest magnitude the column holds is 99999999999999.9999.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_POINTS", DbType:="Decimal(18,4)")> _
    Public Property JB_POINTS() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_POINTS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            ' Nullable.Equals treats two empty values as equal and an empty value against a set
            ' one as different. Two set values go to Decimal.Equals, which ignores scale. If 1.5
            ' is stored and 1.50 is assigned, the values are equal, no event fires and the field
            ' keeps 1.5.
            If (Me._JB_POINTS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_POINTS = value
                Me.SendPropertyChanged("JB_POINTS")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_GRPCD_TABL", DbType:="VarChar(4)")> _
    Public Property JB_GRPCD_TABL() As String
        Get
            Return Me._JB_GRPCD_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_GRPCD_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_GRPCD_TABL = value
                Me.SendPropertyChanged("JB_GRPCD_TABL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' JB_GRPCD allows six characters, while JB_GRPCD_TABL beside it allows four. Each length is
    ''' enforced only by the database.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_GRPCD", DbType:="VarChar(6)")> _
    Public Property JB_GRPCD() As String
        Get
            Return Me._JB_GRPCD
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_GRPCD, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_GRPCD = value
                Me.SendPropertyChanged("JB_GRPCD")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A one-character column: any string of length 2 or more passes the setter and is refused only
    ''' when submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_SALCD", DbType:="VarChar(1)")> _
    Public Property JB_SALCD() As String
        Get
            Return Me._JB_SALCD
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_SALCD, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_SALCD = value
                Me.SendPropertyChanged("JB_SALCD")
            End If
        End Set
    End Property

    ''' <summary>
    ''' JB_REPTAU, JB_REPTAU2 and JB_REPTAU3 share the VarChar(6) type and identical setters. Each
    ''' one still raises events under its own name.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_REPTAU", DbType:="VarChar(6)")> _
    Public Property JB_REPTAU() As String
        Get
            Return Me._JB_REPTAU
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_REPTAU, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_REPTAU = value
                Me.SendPropertyChanged("JB_REPTAU")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_REPTAU2", DbType:="VarChar(6)")> _
    Public Property JB_REPTAU2() As String
        Get
            Return Me._JB_REPTAU2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_REPTAU2, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_REPTAU2 = value
                Me.SendPropertyChanged("JB_REPTAU2")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_REPTAU3", DbType:="VarChar(6)")> _
    Public Property JB_REPTAU3() As String
        Get
            Return Me._JB_REPTAU3
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_REPTAU3, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_REPTAU3 = value
                Me.SendPropertyChanged("JB_REPTAU3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is stored and compared like any other String. No code here checks JB_STATUS against it
    ''' or restricts JB_STATUS to a set of values.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_STATUS_TABL", DbType:="VarChar(4)")> _
    Public Property JB_STATUS_TABL() As String
        Get
            Return Me._JB_STATUS_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_STATUS_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_STATUS_TABL = value
                Me.SendPropertyChanged("JB_STATUS_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_STATUS", DbType:="VarChar(6)")> _
    Public Property JB_STATUS() As String
        Get
            Return Me._JB_STATUS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_STATUS, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_STATUS = value
                Me.SendPropertyChanged("JB_STATUS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The 18,4 scale lets this column hold fractional amounts, even though its type does not stop
    ''' whole-number use.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_NBRPOS", DbType:="Decimal(18,4)")> _
    Public Property JB_NBRPOS() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_NBRPOS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_NBRPOS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_NBRPOS = value
                Me.SendPropertyChanged("JB_NBRPOS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each FTE column has its own field and is set independently. No setter in this class
    ''' recomputes one of them from the others.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_FTENUM", DbType:="Decimal(18,4)")> _
    Public Property JB_FTENUM() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_FTENUM
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_FTENUM.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_FTENUM = value
                Me.SendPropertyChanged("JB_FTENUM")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_FTETOTNU", DbType:="Decimal(18,4)")> _
    Public Property JB_FTETOTNU() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_FTETOTNU
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_FTETOTNU.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_FTETOTNU = value
                Me.SendPropertyChanged("JB_FTETOTNU")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_FTEHRS", DbType:="Decimal(18,4)")> _
    Public Property JB_FTEHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_FTEHRS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_FTEHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_FTEHRS = value
                Me.SendPropertyChanged("JB_FTEHRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changing JB_FTEHRS or JB_FTENUM does not update this column; every mapped value changes only
    ''' through its own setter or a database load.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_FTETOTHR", DbType:="Decimal(18,4)")> _
    Public Property JB_FTETOTHR() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_FTETOTHR
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_FTETOTHR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_FTETOTHR = value
                Me.SendPropertyChanged("JB_FTETOTHR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' TinyInt maps to Nullable(Of Byte). Calling code that converts 256 or -1 to Byte fails before
    ''' the setter is reached, so out-of-range values never get here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_MIDPOINT", DbType:="TinyInt")> _
    Public Property JB_MIDPOINT() As System.Nullable(Of Byte)
        Get
            Return Me._JB_MIDPOINT
        End Get
        Set(ByVal value As System.Nullable(Of Byte))
            ' Nullable(Of Byte).Equals compares the numeric value when both sides are set.
            ' Assigning the same number again raises nothing.
            If (Me._JB_MIDPOINT.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_MIDPOINT = value
                Me.SendPropertyChanged("JB_MIDPOINT")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_NBRFIL", DbType:="Decimal(18,4)")> _
    Public Property JB_NBRFIL() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_NBRFIL
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_NBRFIL.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_NBRFIL = value
                Me.SendPropertyChanged("JB_NBRFIL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The two group columns allow four characters each and are independent. Setting one never
    ''' touches the other.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_PROVGRP", DbType:="VarChar(4)")> _
    Public Property JB_PROVGRP() As String
        Get
            Return Me._JB_PROVGRP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_PROVGRP, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_PROVGRP = value
                Me.SendPropertyChanged("JB_PROVGRP")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_FEDGRP", DbType:="VarChar(4)")> _
    Public Property JB_FEDGRP() As String
        Get
            Return Me._JB_FEDGRP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_FEDGRP, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_FEDGRP = value
                Me.SendPropertyChanged("JB_FEDGRP")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like the other decimals, setting Nothing over a stored value raises both events and later
    ''' writes NULL, not 0.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S1", DbType:="Decimal(18,4)")> _
    Public Property JB_S1() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S1
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S1.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S1 = value
                Me.SendPropertyChanged("JB_S1")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S2", DbType:="Decimal(18,4)")> _
    Public Property JB_S2() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S2
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S2 = value
                Me.SendPropertyChanged("JB_S2")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S3", DbType:="Decimal(18,4)")> _
    Public Property JB_S3() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S3
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S3 = value
                Me.SendPropertyChanged("JB_S3")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S4", DbType:="Decimal(18,4)")> _
    Public Property JB_S4() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S4
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S4 = value
                Me.SendPropertyChanged("JB_S4")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S5", DbType:="Decimal(18,4)")> _
    Public Property JB_S5() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S5
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S5.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S5 = value
                Me.SendPropertyChanged("JB_S5")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S6", DbType:="Decimal(18,4)")> _
    Public Property JB_S6() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S6
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S6.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S6 = value
                Me.SendPropertyChanged("JB_S6")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S7", DbType:="Decimal(18,4)")> _
    Public Property JB_S7() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S7
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S7.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S7 = value
                Me.SendPropertyChanged("JB_S7")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S8", DbType:="Decimal(18,4)")> _
    Public Property JB_S8() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S8
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S8.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S8 = value
                Me.SendPropertyChanged("JB_S8")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S9", DbType:="Decimal(18,4)")> _
    Public Property JB_S9() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S9
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S9.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S9 = value
                Me.SendPropertyChanged("JB_S9")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The numeric suffix is part of the name string passed to SendPropertyChanged. Copying a
    ''' setter without updating that string would report the wrong property.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S10", DbType:="Decimal(18,4)")> _
    Public Property JB_S10() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S10
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S10.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S10 = value
                Me.SendPropertyChanged("JB_S10")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the last of the first decimal series; its field and property follow the same pattern
    ''' as JB_S1.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S11", DbType:="Decimal(18,4)")> _
    Public Property JB_S11() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S11
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S11.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S11 = value
                Me.SendPropertyChanged("JB_S11")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is held as text limited to eight characters, so the class applies no time parsing or
    ''' format check. Any eight-character string is accepted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_LTIME", DbType:="VarChar(8)")> _
    Public Property JB_LTIME() As String
        Get
            Return Me._JB_LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_LTIME = value
                Me.SendPropertyChanged("JB_LTIME")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This column allows up to 25 characters, and the setter stores exactly what it is given.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_LUSER", DbType:="VarChar(25)")> _
    Public Property JB_LUSER() As String
        Get
            Return Me._JB_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_LUSER = value
                Me.SendPropertyChanged("JB_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' SQL Server's DateTime type starts in the year 1753, so a set value earlier than that, such
    ''' as Date.MinValue, fails on submit. Nothing is written as NULL.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_LDATE", DbType:="DateTime")> _
    Public Property JB_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._JB_LDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            ' Nullable(Of Date).Equals compares the underlying ticks, so two values with equal
            ' ticks but a different DateTimeKind count as unchanged and raise no event.
            If (Me._JB_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_LDATE = value
                Me.SendPropertyChanged("JB_LDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is a four-character code, compared and stored as given.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_BAND", DbType:="VarChar(4)")> _
    Public Property JB_BAND() As String
        Get
            Return Me._JB_BAND
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_BAND, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_BAND = value
                Me.SendPropertyChanged("JB_BAND")
            End If
        End Set
    End Property

    ''' <summary>
    ''' JB_WF1 and JB_WF2 are separate four-character columns with separate change events.
    ''' JB_WF_TABL is the third column in that group.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_WF1", DbType:="VarChar(4)")> _
    Public Property JB_WF1() As String
        Get
            Return Me._JB_WF1
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_WF1, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_WF1 = value
                Me.SendPropertyChanged("JB_WF1")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_WF2", DbType:="VarChar(4)")> _
    Public Property JB_WF2() As String
        Get
            Return Me._JB_WF2
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_WF2, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_WF2 = value
                Me.SendPropertyChanged("JB_WF2")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_WF_TABL", DbType:="VarChar(4)")> _
    Public Property JB_WF_TABL() As String
        Get
            Return Me._JB_WF_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_WF_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_WF_TABL = value
                Me.SendPropertyChanged("JB_WF_TABL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is another 50-character text column. Its value is kept as a plain string, and this
    ''' class never resolves or follows it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_DESC_LINK", DbType:="VarChar(50)")> _
    Public Property JB_DESC_LINK() As String
        Get
            Return Me._JB_DESC_LINK
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_DESC_LINK, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_DESC_LINK = value
                Me.SendPropertyChanged("JB_DESC_LINK")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This pairs with JB_LOCGROUP by name only, and both allow four characters.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_LOCGROUP_TABL", DbType:="VarChar(4)")> _
    Public Property JB_LOCGROUP_TABL() As String
        Get
            Return Me._JB_LOCGROUP_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_LOCGROUP_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_LOCGROUP_TABL = value
                Me.SendPropertyChanged("JB_LOCGROUP_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_LOCGROUP", DbType:="VarChar(4)")> _
    Public Property JB_LOCGROUP() As String
        Get
            Return Me._JB_LOCGROUP
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_LOCGROUP, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_LOCGROUP = value
                Me.SendPropertyChanged("JB_LOCGROUP")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The second decimal series starts here; each member behaves exactly like its counterpart
    ''' without the A suffix, but as its own column.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S1A", DbType:="Decimal(18,4)")> _
    Public Property JB_S1A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S1A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S1A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S1A = value
                Me.SendPropertyChanged("JB_S1A")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S2A", DbType:="Decimal(18,4)")> _
    Public Property JB_S2A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S2A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S2A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S2A = value
                Me.SendPropertyChanged("JB_S2A")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S3A", DbType:="Decimal(18,4)")> _
    Public Property JB_S3A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S3A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S3A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S3A = value
                Me.SendPropertyChanged("JB_S3A")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S4A", DbType:="Decimal(18,4)")> _
    Public Property JB_S4A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S4A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S4A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S4A = value
                Me.SendPropertyChanged("JB_S4A")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S5A", DbType:="Decimal(18,4)")> _
    Public Property JB_S5A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S5A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S5A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S5A = value
                Me.SendPropertyChanged("JB_S5A")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S6A", DbType:="Decimal(18,4)")> _
    Public Property JB_S6A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S6A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S6A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S6A = value
                Me.SendPropertyChanged("JB_S6A")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S7A", DbType:="Decimal(18,4)")> _
    Public Property JB_S7A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S7A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S7A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S7A = value
                Me.SendPropertyChanged("JB_S7A")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S8A", DbType:="Decimal(18,4)")> _
    Public Property JB_S8A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S8A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S8A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S8A = value
                Me.SendPropertyChanged("JB_S8A")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S9A", DbType:="Decimal(18,4)")> _
    Public Property JB_S9A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S9A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S9A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S9A = value
                Me.SendPropertyChanged("JB_S9A")
            End If
        End Set
    End Property

    ''' <summary>
    ''' JB_S10A compares its nullable value like every decimal column, so a change in scale alone,
    ''' such as 2.0 to 2.00, is not reported.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S10A", DbType:="Decimal(18,4)")> _
    Public Property JB_S10A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S10A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S10A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S10A = value
                Me.SendPropertyChanged("JB_S10A")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_S11A", DbType:="Decimal(18,4)")> _
    Public Property JB_S11A() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_S11A
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_S11A.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_S11A = value
                Me.SendPropertyChanged("JB_S11A")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This decimal column follows the 18,4 limits described for JB_POINTS.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_DHRS", DbType:="Decimal(18,4)")> _
    Public Property JB_DHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._JB_DHRS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._JB_DHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_DHRS = value
                Me.SendPropertyChanged("JB_DHRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the last mapped column, 15 characters, with the same equality guard and event order
    ''' as the rest.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_JB_MACHINE_NUM", DbType:="VarChar(15)")> _
    Public Property JB_MACHINE_NUM() As String
        Get
            Return Me._JB_MACHINE_NUM
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._JB_MACHINE_NUM, value) = False) Then
                Me.SendPropertyChanging()
                Me._JB_MACHINE_NUM = value
                Me.SendPropertyChanged("JB_MACHINE_NUM")
            End If
        End Set
    End Property

    ''' <summary>
    ''' For this declaration, VB generates a hidden PropertyChangingEvent field that
    ''' SendPropertyChanging reads to see whether anyone is listening. This event is the one LINQ to
    ''' SQL's change tracking subscribes to.
    ''' </summary>
    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' This event exists only to report changes after they happen. Handlers receive the changed
    ''' property's name.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Every setter calls this with no arguments right before writing its field. Because it is
    ''' Overridable, a derived class can add behaviour that then runs for every column.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        ' The test reads the hidden event field, so with no subscribers the method returns without
        ' raising anything.
        If ((Me.PropertyChangingEvent Is Nothing) _
                    = False) Then
            ' Every call passes the same shared args object, so handlers must not store it
            ' expecting a per-call instance or a property name.
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Each setter calls this after the field already holds the new value, so handlers reading the
    ''' property see the updated value.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent Is Nothing) _
                    = False) Then
            ' A new args object is created on each call because it carries the changed property's
            ' name, unlike the shared args used for PropertyChanging.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
