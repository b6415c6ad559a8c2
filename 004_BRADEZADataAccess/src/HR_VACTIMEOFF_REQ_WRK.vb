Imports CYRETOR.Encryption
Imports CYRETOR.CustomEncryption

''' <summary>
''' LINQ to SQL entity for one row of dbo.HR_VACTIMEOFF_REQ_WRK. Setters raise PropertyChanging and
''' PropertyChanged so a DataContext can track edits. The read-only display properties below query
''' the database or format VT_DOR and VT_HRS.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_VACTIMEOFF_REQ_WRK")> _
Public Class HR_VACTIMEOFF_REQ_WRK
    Inherits BaseEntity
    Implements Global.System.ComponentModel.INotifyPropertyChanging, Global.System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Receives whatever is assigned to REASON_DESC. This field has no column mapping, so a value
    ''' stored here is never sent to the database. The REASON_DESC getter builds its result from
    ''' VT_REASON and the code table, so it does not return this value.
    ''' </summary>
    Private _ar As String

    ''' <summary>
    ''' The Storage names on the properties below point LINQ to SQL at these backing fields. Rows
    ''' loaded from the database therefore fill the fields directly, without running the setters or
    ''' raising change events.
    ''' </summary>
    Private _VT_COMPNO As String

    ''' <summary>
    ''' Nullable because the Int column allows NULL. A NULL in the row loads as Nothing, not as 0.
    ''' </summary>
    Private _VT_EMPNBR As System.Nullable(Of Integer)

    Private _VT_EMPNAME As String

    Private _VT_VACTIME As String

    ''' <summary>
    ''' Read through VT_DOR by FromDate, ToDate and WeekDay. Each of those throws while this field
    ''' is Nothing.
    ''' </summary>
    Private _VT_DOR As System.Nullable(Of Date)

    Private _VT_REASON_TABL As String

    ''' <summary>
    ''' Used by REASON_DESC both as the code passed to the "ADRE" lookup and as its fallback text.
    ''' </summary>
    Private _VT_REASON As String

    ''' <summary>
    ''' Read through VT_HRS by Hours, which throws while this field is Nothing.
    ''' </summary>
    Private _VT_HRS As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Stays 0 on a new object until the insert's generated key is synced back into it.
    ''' </summary>
    Private _VT_WRK_ID As Integer

    Private _VT_REQID As Integer

    ''' <summary>
    ''' Passed to GetEMPName by Supervisor on every read, including when it is Nothing.
    ''' </summary>
    Private _VT_SUPER As System.Nullable(Of Integer)

    Private _VT_SUPERNAME As String

    Private _VT_APPROVED As String

    Private _VT_SUPERCOMM As String

    Private _VT_EMPEMAIL As String

    Private _VT_SUPEREMAIL As String

    Private _VT_LDATE As System.Nullable(Of Date)

    Private _VT_LTIME As String

    Private _VT_LUSER As String

    Private _VT_REQDATE As System.Nullable(Of Date)

    Private _VT_USERID As String

    ''' <summary>
    ''' Nullable Bit columns have three states: Nothing, True and False. Going from Nothing to False
    ''' therefore counts as a change in the setter.
    ''' </summary>
    Private _VT_INCID As System.Nullable(Of Boolean)

    Private _VT_SHIFT As String

    Private _VT_CHRGCODE As String

    Private _VT_ADD_REQSTATUS As String

    Private _VT_FTIME As String

    Private _VT_TTIME As String

    Private _VT_ISSCHEDULEREQ As System.Nullable(Of Boolean)

    Private _VT_TOTHRS As System.Nullable(Of Decimal)

    Private _VT_DAYSTOTAL As System.Nullable(Of Integer)

    Private _VT_ISLATE As System.Nullable(Of Boolean)

    Private _VT_PARREQID As System.Nullable(Of Integer)

    ''' <summary>
    ''' Each read opens and disposes its own data context, so binding this property across many rows
    ''' costs one lookup per row per read.
    ''' </summary>
    Public Overrides Property REASON_DESC() As String
        Get
            ' The Try covers both creating the context and running the lookup, so a failure in
            ' either one lands in the Catch.
            Try
                ' The context lives only for this read. Using disposes it both on the normal
                ' Return and when an exception leaves the block.
                Using rep As INFOHRDBDataContext = INFOHRDBDataContext.CreateContext()
                    ' The description is looked up under the fixed table code "ADRE", not under
                    ' VT_REASON_TABL.
                    Dim strDesc As String = Util.SafeString(rep.GetCodeDesc(Me.VT_REASON, "ADRE"))
                    ' IIf evaluates both branches before choosing, so SafeString(VT_REASON) always
                    ' runs. An empty description falls back to the reason code itself.
                    Return IIf(strDesc = "", Util.SafeString(Me.VT_REASON), strDesc)
                End Using
            Catch ex As Exception
                ' Any failure, including an unreachable database, returns the raw code. This is
                ' Nothing when VT_REASON is unset.
                Return Me.VT_REASON
            End Try
        End Get
        Set(ByVal value As String)
            ' Assigning REASON_DESC raises no PropertyChanging or PropertyChanged and gives the
            ' DataContext nothing to update, because it writes straight to an unmapped field.
            _ar = value
        End Set
    End Property
    ''' <summary>
    ''' VT_HRS.Value throws InvalidOperationException when VT_HRS is Nothing. The number is
    ''' formatted to two decimals in the current culture, e.g. 7.5 gives "7.50" and 1234.5 gives
    ''' "1,234.50" under en-US.
    ''' </summary>
    Public ReadOnly Property Hours() As String
        Get
            ' FormatNumber rounds to two digits, so a stored 7.4567 displays as "7.46".
            Return FormatNumber(VT_HRS.Value, 2)
        End Get
    End Property
    ''' <summary>
    ''' Short date pattern of the current culture. Throws when VT_DOR is Nothing.
    ''' </summary>
    Public ReadOnly Property FromDate() As String
        Get
            ' The "d" pattern keeps only the date part, so any time of day stored in VT_DOR is
            ' dropped from the text.
            Return VT_DOR.Value.ToString("d")
        End Get
    End Property
    ''' <summary>
    ''' Built from VT_DOR exactly like FromDate, so FromDate and ToDate always show the same value.
    ''' </summary>
    Public ReadOnly Property ToDate() As String
        Get
            ' No other column is read here, so this text follows VT_DOR alone.
            Return VT_DOR.Value.ToString("d")
        End Get
    End Property
    ''' <summary>
    ''' Full weekday name in the current culture's language. Throws when VT_DOR is Nothing.
    ''' </summary>
    Public ReadOnly Property WeekDay() As String
        Get
            ' "dddd" gives the full day name, for example "Monday" under en-US, or the
            ' local-language name under other cultures.
            Return VT_DOR.Value.ToString("dddd")
        End Get
    End Property

    ''' <summary>
    ''' Opens a new data context on every read. There is no Try here, so lookup failures reach the
    ''' caller, unlike REASON_DESC.
    ''' </summary>
    Public ReadOnly Property Supervisor() As String
        Get
            ' Nothing is cached on the entity. Binding Supervisor across many rows costs one
            ' context and one lookup per row for each read, like REASON_DESC.
            Using rep As INFOHRDBDataContext = INFOHRDBDataContext.CreateContext()
                ' Return inside Using evaluates GetEMPName first and disposes the context
                ' afterwards, so the name is fully read before disposal. VT_SUPER is passed as a
                ' Nullable, and what comes back for Nothing is up to GetEMPName.
                Return rep.GetEMPName(Me.VT_SUPER)
            End Using
        End Get
    End Property

    ''' <summary>
    ''' PropertyChanging carries no property name, so one shared empty-name instance serves every
    ''' raise on every object.
    ''' </summary>
    Private Shared emptyChangingEventArgs As Global.System.ComponentModel.PropertyChangingEventArgs = New Global.System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' LINQ to SQL creates entities through this parameterless constructor before it fills the
    ''' backing fields from a row.
    ''' </summary>
    Public Sub New()
        ' Only BaseEntity's constructor runs. No field of this class is set here, so VT_WRK_ID and
        ' VT_REQID start at 0 and every other field starts as Nothing.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Storage makes LINQ to SQL read and write _VT_COMPNO directly, bypassing this property.
    ''' DbType records the column as VarChar(3).
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_COMPNO", DbType:="VarChar(3)")> _
    Public Property VT_COMPNO() As String
        Get
            Return Me._VT_COMPNO
        End Get
        Set(ByVal value As String)
            ' Notifications are raised only on a real change, so assigning the current value
            ' leaves the entity unmodified. SendPropertyChanging must run before the assignment so
            ' the DataContext can capture the original value. String.Equals is ordinal here, so
            ' "abc" to "ABC" counts as a change. The VarChar(3) length is not checked here, so
            ' overlong values fail only at SubmitChanges.
            If (String.Equals(Me._VT_COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_COMPNO = value
                Me.SendPropertyChanged("VT_COMPNO")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Int maps to Nullable(Of Integer), so a NULL column and a stored 0 stay distinct values.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_EMPNBR", DbType:="Int")> _
    Public Property VT_EMPNBR() As System.Nullable(Of Integer)
        Get
            Return Me._VT_EMPNBR
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable.Equals treats Nothing and Nothing as equal, but Nothing and 0 as different.
            If (Me._VT_EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_EMPNBR = value
                Me.SendPropertyChanged("VT_EMPNBR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' VarChar is non-Unicode, so characters outside the database code page may not round-trip.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_EMPNAME", DbType:="VarChar(40)")> _
    Public Property VT_EMPNAME() As String
        Get
            Return Me._VT_EMPNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_EMPNAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_EMPNAME = value
                Me.SendPropertyChanged("VT_EMPNAME")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The column is one character wide, so only a single-character value fits.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_VACTIME", DbType:="VarChar(1)")> _
    Public Property VT_VACTIME() As String
        Get
            Return Me._VT_VACTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_VACTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_VACTIME = value
                Me.SendPropertyChanged("VT_VACTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_DOR", DbType:="DateTime")> _
    Public Property VT_DOR() As System.Nullable(Of Date)
        Get
            Return Me._VT_DOR
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            ' DateTime equality compares ticks only and ignores Kind. Assigning the same moment
            ' with a different Kind raises nothing and keeps the old Kind.
            If (Me._VT_DOR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_DOR = value
                Me.SendPropertyChanged("VT_DOR")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Four characters wide, the same length as the fixed code "ADRE" that REASON_DESC looks up
    ''' under.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_REASON_TABL", DbType:="VarChar(4)")> _
    Public Property VT_REASON_TABL() As String
        Get
            Return Me._VT_REASON_TABL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_REASON_TABL, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_REASON_TABL = value
                Me.SendPropertyChanged("VT_REASON_TABL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_REASON", DbType:="VarChar(10)")> _
    Public Property VT_REASON() As String
        Get
            Return Me._VT_REASON
        End Get
        Set(ByVal value As String)
            ' A change here alters what REASON_DESC returns on its next read. No PropertyChanged
            ' is raised under the name REASON_DESC, though, so listeners bound to it are not told.
            If (String.Equals(Me._VT_REASON, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_REASON = value
                Me.SendPropertyChanged("VT_REASON")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The column keeps four decimal places, so digits beyond that are not stored.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_HRS", DbType:="Decimal(18,4)")> _
    Public Property VT_HRS() As System.Nullable(Of Decimal)
        Get
            Return Me._VT_HRS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            ' Decimal equality ignores scale, so 7.5 and 7.50 compare equal. Assigning 7.50 over
            ' 7.5 raises nothing and keeps the old scale. The two-decimal output of Hours looks
            ' the same either way.
            If (Me._VT_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_HRS = value
                Me.SendPropertyChanged("VT_HRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Identity primary key. A value assigned before insert is not sent. AutoSync.OnInsert reads
    ''' the generated number back into this property after SubmitChanges.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_WRK_ID", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property VT_WRK_ID() As Integer
        Get
            Return Me._VT_WRK_ID
        End Get
        Set(ByVal value As Integer)
            ' A plain Integer compare with no Nothing state, so an unset key and a key of 0 are
            ' the same value.
            If ((Me._VT_WRK_ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_WRK_ID = value
                Me.SendPropertyChanged("VT_WRK_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' NOT NULL with a non-nullable Integer, so a row inserted without setting it stores 0.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_REQID", DbType:="Int NOT NULL")> _
    Public Property VT_REQID() As Integer
        Get
            Return Me._VT_REQID
        End Get
        Set(ByVal value As Integer)
            ' Compared like VT_WRK_ID. Because the type is not nullable, a row can never carry
            ' NULL here from this entity.
            If ((Me._VT_REQID = value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_REQID = value
                Me.SendPropertyChanged("VT_REQID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_SUPER", DbType:="Int")> _
    Public Property VT_SUPER() As System.Nullable(Of Integer)
        Get
            Return Me._VT_SUPER
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' A change here is not announced as a Supervisor change, and VT_SUPERNAME is not
            ' refreshed from it. The two are stored and set independently.
            If (Me._VT_SUPER.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_SUPER = value
                Me.SendPropertyChanged("VT_SUPER")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_SUPERNAME", DbType:="VarChar(40)")> _
    Public Property VT_SUPERNAME() As String
        Get
            Return Me._VT_SUPERNAME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_SUPERNAME, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_SUPERNAME = value
                Me.SendPropertyChanged("VT_SUPERNAME")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Free text up to 15 characters. The setter compares ordinally, so values that differ only in
    ''' case count as different.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_APPROVED", DbType:="VarChar(15)")> _
    Public Property VT_APPROVED() As String
        Get
            Return Me._VT_APPROVED
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_APPROVED, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_APPROVED = value
                Me.SendPropertyChanged("VT_APPROVED")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Longest text column in this table at 2000 characters.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_SUPERCOMM", DbType:="VarChar(2000)")> _
    Public Property VT_SUPERCOMM() As String
        Get
            Return Me._VT_SUPERCOMM
        End Get
        Set(ByVal value As String)
            ' Values over 2000 characters are not trimmed here. They reach the database as given
            ' at SubmitChanges.
            If (String.Equals(Me._VT_SUPERCOMM, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_SUPERCOMM = value
                Me.SendPropertyChanged("VT_SUPERCOMM")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_EMPEMAIL", DbType:="VarChar(50)")> _
    Public Property VT_EMPEMAIL() As String
        Get
            Return Me._VT_EMPEMAIL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_EMPEMAIL, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_EMPEMAIL = value
                Me.SendPropertyChanged("VT_EMPEMAIL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_SUPEREMAIL", DbType:="VarChar(50)")> _
    Public Property VT_SUPEREMAIL() As String
        Get
            Return Me._VT_SUPEREMAIL
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_SUPEREMAIL, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_SUPEREMAIL = value
                Me.SendPropertyChanged("VT_SUPEREMAIL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Together with VT_LTIME and VT_LUSER, this column is never assigned by this class itself.
    ''' Whatever code fills the row sets all three.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_LDATE", DbType:="DateTime")> _
    Public Property VT_LDATE() As System.Nullable(Of Date)
        Get
            Return Me._VT_LDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._VT_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_LDATE = value
                Me.SendPropertyChanged("VT_LDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds a time as text of at most eight characters. It is compared as a string, not parsed as
    ''' a time.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_LTIME", DbType:="VarChar(8)")> _
    Public Property VT_LTIME() As String
        Get
            Return Me._VT_LTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_LTIME = value
                Me.SendPropertyChanged("VT_LTIME")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_LUSER", DbType:="VarChar(25)")> _
    Public Property VT_LUSER() As String
        Get
            Return Me._VT_LUSER
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_LUSER = value
                Me.SendPropertyChanged("VT_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' DateTime with no time stripping, so two requests on the same day at different times are
    ''' unequal values.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_REQDATE", DbType:="DateTime")> _
    Public Property VT_REQDATE() As System.Nullable(Of Date)
        Get
            Return Me._VT_REQDATE
        End Get
        Set(ByVal value As System.Nullable(Of Date))
            If (Me._VT_REQDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_REQDATE = value
                Me.SendPropertyChanged("VT_REQDATE")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_USERID", DbType:="VarChar(25)")> _
    Public Property VT_USERID() As String
        Get
            Return Me._VT_USERID
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_USERID, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_USERID = value
                Me.SendPropertyChanged("VT_USERID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same three-state Bit pattern as the other Boolean columns.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_INCID", DbType:="Bit")> _
    Public Property VT_INCID() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_INCID
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._VT_INCID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_INCID = value
                Me.SendPropertyChanged("VT_INCID")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_SHIFT", DbType:="VarChar(4)")> _
    Public Property VT_SHIFT() As String
        Get
            Return Me._VT_SHIFT
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_SHIFT, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_SHIFT = value
                Me.SendPropertyChanged("VT_SHIFT")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_CHRGCODE", DbType:="VarChar(15)")> _
    Public Property VT_CHRGCODE() As String
        Get
            Return Me._VT_CHRGCODE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_CHRGCODE, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_CHRGCODE = value
                Me.SendPropertyChanged("VT_CHRGCODE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Free text up to 50 characters, compared ordinally in the setter.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_ADD_REQSTATUS", DbType:="VarChar(50)")> _
    Public Property VT_ADD_REQSTATUS() As String
        Get
            Return Me._VT_ADD_REQSTATUS
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_ADD_REQSTATUS, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_ADD_REQSTATUS = value
                Me.SendPropertyChanged("VT_ADD_REQSTATUS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' FromDate does not read this column. It formats VT_DOR, so this text and the FromDate output
    ''' are independent.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_FTIME", DbType:="VarChar(8)")> _
    Public Property VT_FTIME() As String
        Get
            Return Me._VT_FTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_FTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_FTIME = value
                Me.SendPropertyChanged("VT_FTIME")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ToDate does not read this column either. Both ToDate and FromDate come from VT_DOR.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_TTIME", DbType:="VarChar(8)")> _
    Public Property VT_TTIME() As String
        Get
            Return Me._VT_TTIME
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._VT_TTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_TTIME = value
                Me.SendPropertyChanged("VT_TTIME")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Bit. Nothing, True and False are three distinct values to the setter.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_ISSCHEDULEREQ", DbType:="Bit")> _
    Public Property VT_ISSCHEDULEREQ() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_ISSCHEDULEREQ
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._VT_ISSCHEDULEREQ.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_ISSCHEDULEREQ = value
                Me.SendPropertyChanged("VT_ISSCHEDULEREQ")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same Decimal(18,4) shape as VT_HRS. Hours formats VT_HRS, not this column.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_TOTHRS", DbType:="Decimal(18,4)")> _
    Public Property VT_TOTHRS() As System.Nullable(Of Decimal)
        Get
            Return Me._VT_TOTHRS
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._VT_TOTHRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_TOTHRS = value
                Me.SendPropertyChanged("VT_TOTHRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Int. A NULL here loads as Nothing, which is distinct from 0.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_DAYSTOTAL", DbType:="Int")> _
    Public Property VT_DAYSTOTAL() As System.Nullable(Of Integer)
        Get
            Return Me._VT_DAYSTOTAL
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._VT_DAYSTOTAL.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_DAYSTOTAL = value
                Me.SendPropertyChanged("VT_DAYSTOTAL")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Bit with three states, compared through Nullable.Equals like the others.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_ISLATE", DbType:="Bit")> _
    Public Property VT_ISLATE() As System.Nullable(Of Boolean)
        Get
            Return Me._VT_ISLATE
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._VT_ISLATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_ISLATE = value
                Me.SendPropertyChanged("VT_ISLATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A plain column with no association attribute, so no related object is loaded through it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VT_PARREQID", DbType:="Int")> _
    Public Property VT_PARREQID() As System.Nullable(Of Integer)
        Get
            Return Me._VT_PARREQID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._VT_PARREQID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_PARREQID = value
                Me.SendPropertyChanged("VT_PARREQID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' VB creates a hidden PropertyChangingEvent field for this event, which SendPropertyChanging
    ''' checks. A DataContext that tracks this entity subscribes here so it can record original
    ''' values.
    ''' </summary>
    Public Event PropertyChanging As Global.System.ComponentModel.PropertyChangingEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' VB likewise creates a hidden PropertyChangedEvent field, which SendPropertyChanged checks.
    ''' </summary>
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Checks the implicit event field so nothing is raised when no handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent) Is Nothing) = False Then
            ' Every handler gets the same shared args object with an empty name, so a handler
            ' cannot tell from it which property is about to change.
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new args object is created per call because it carries the changed property's name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent) Is Nothing) = False Then
            ' No call in this class names Hours, FromDate, ToDate, WeekDay, REASON_DESC or
            ' Supervisor. Changes to VT_HRS, VT_DOR, VT_REASON or VT_SUPER reach listeners only
            ' under those column names.
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
