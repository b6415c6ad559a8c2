' Maps four SQL Server tables (dbo.HR_SECURE_ACCESS, dbo.HR_PHOTO, dbo.HRDEPT and dbo.HR_REQAUDIT)
' to LINQ to SQL entity classes, one class per table, with each column attribute pointing the
' mapper at a private backing field. Every mapped setter follows the same sequence: compare with
' the stored value, raise PropertyChanging, assign, then raise PropertyChanged with the property
' name. A DataContext that tracks these objects relies on that order to capture original values
' before they are overwritten, and this is how SubmitChanges later works out what to UPDATE. The
' only logic beyond plain mapping is the pair of unmapped access checks on the secure-access
' class, which turn nullable bit columns into plain Booleans.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


''' <summary>
''' Rows are keyed only by the database-generated ID, so nothing in this mapping stops two rows from
''' sharing the same COMPNO, USERID and FUNCTION. HasReadAccess and HasMaintainAccess have no
''' ColumnAttribute, so LINQ to SQL neither loads nor saves them, and a query that is translated to
''' SQL cannot use them.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_SECURE_ACCESS")>  _
Public Class HR_SECURE_ACCESS
    Inherits BaseEntity
	
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' Reduces the nullable ACCESSABLE column to a Boolean that is True only when the column holds
	''' True. Both False and NULL give False: on NULL, reading .Value throws
	''' InvalidOperationException, which the Catch absorbs before falling through to the final
	''' Return.
	''' </summary>
	Public ReadOnly Property HasReadAccess() As Boolean
		Get
			Try
				Return ACCESSABLE.Value
			Catch ex As Exception

			End Try

			' Reached only when .Value threw, that is, when ACCESSABLE is Nothing. For example, a
			' row with ACCESSABLE = NULL reports no read access.
			Return False
		End Get
	End Property

	''' <summary>
	''' Applies the same rule as HasReadAccess to Maintainable. The two checks are independent, so a
	''' row with Maintainable True and ACCESSABLE NULL gives True here but False for read access.
	''' </summary>
	Public ReadOnly Property HasMaintainAccess() As Boolean
		Get
			Try
				Return Maintainable.Value
			Catch ex As Exception

			End Try

			Return False
		End Get
	End Property
	
	''' <summary>
	''' Created once for the class and passed to every PropertyChanging raise, so announcing a
	''' pending change allocates nothing. The same args object goes out whichever property is about
	''' to change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _COMPNO As String

    ''' <summary>
    ''' Storage names the private field, so LINQ to SQL writes loaded values straight into _COMPNO
    ''' without running this setter or raising change events. The VarChar(3) length is not checked
    ''' on the .NET side.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_COMPNO", DbType:="VarChar(3)")>
	Public Property COMPNO() As String
		Get
			Return Me._COMPNO
		End Get
		Set(ByVal value As String)
			' The shared String.Equals accepts Nothing on either side and compares ordinally.
			' Nothing and an empty string count as different, so switching between them still
			' raises both events and leaves the entity changed.
			If (String.Equals(Me._COMPNO, value) = false) Then
				Me.SendPropertyChanging
				Me._COMPNO = value
				Me.SendPropertyChanged("COMPNO")
			End If
		End Set
	End Property
	
	Private _USERID As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_USERID", DbType:="VarChar(25)")>
	Public Property USERID() As String
		Get
			Return Me._USERID
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._USERID, value) = false) Then
				Me.SendPropertyChanging
				Me._USERID = value
				Me.SendPropertyChanged("USERID")
			End If
		End Set
	End Property
	
	Private _ID As Integer

    ''' <summary>
    ''' IsDbGenerated with AutoSync.OnInsert means the database assigns the IDENTITY value and LINQ
    ''' to SQL copies it back into _ID after the INSERT. Before that, a new object reads 0. As the
    ''' primary key, ID identifies the object to the DataContext, and LINQ to SQL rejects a change
    ''' to the identity member of an entity it already tracks.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>
	Public Property ID() As Integer
		Get
			Return Me._ID
		End Get
		Set(ByVal value As Integer)
			' Integers compare by value, so assigning the current number raises nothing.
			If ((Me._ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._ID = value
				Me.SendPropertyChanged("ID")
			End If
		End Set
	End Property
	
	Private _FUNCTION As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FUNCTION", DbType:="VarChar(100)")>
	Public Property [FUNCTION]() As String
		Get
			Return Me._FUNCTION
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._FUNCTION, value) = false) Then
				Me.SendPropertyChanging
				Me._FUNCTION = value
				Me.SendPropertyChanged("FUNCTION")
			End If
		End Set
	End Property
	
	Private _ACCESSABLE As Nullable(Of Boolean)

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ACCESSABLE", DbType:="Bit")>
    Public Property ACCESSABLE As Nullable(Of Boolean)
		Get
			Return Me._ACCESSABLE
		End Get
		Set(ByVal value As Nullable(Of Boolean))
			' Nullable(Of Boolean).Equals treats two empty values as equal and an empty value
			' versus a set one as different. For example, Nothing to False raises both events,
			' while Nothing to Nothing raises none.
			If (_ACCESSABLE.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._ACCESSABLE = value
				Me.SendPropertyChanged("ACCESSABLE")
			End If
		End Set
	End Property


	Private _Maintainable As Nullable(Of Boolean)

	''' <summary>
	''' With no Name given, the column name is taken from the member, so renaming this property also
	''' changes the column it maps to; the same holds for every column in this file.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Maintainable", DbType:="Bit")>
	Public Property Maintainable As Nullable(Of Boolean)
		Get
			Return Me._Maintainable
		End Get
		Set(ByVal value As Nullable(Of Boolean))
			If (_Maintainable.Equals(value) = False) Then
				Me.SendPropertyChanging()
				Me._Maintainable = value
				Me.SendPropertyChanged("Maintainable")
			End If
		End Set
	End Property

	Private _CODENAME As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CODENAME", DbType:="VarChar(4)")>
	Public Property CODENAME() As String
		Get
			Return Me._CODENAME
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._CODENAME, value) = false) Then
				Me.SendPropertyChanging
				Me._CODENAME = value
				Me.SendPropertyChanged("CODENAME")
			End If
		End Set
	End Property
	
	''' <summary>
	''' LDATE, LTIME and LUSER are ordinary nullable columns: the date is a DateTime, while the time
	''' is kept separately as text of up to 8 characters. Nothing in this class fills them, so
	''' callers must set them before submitting if they want them stored.
	''' </summary>
	Private _LDATE As Nullable(Of Date)

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LDATE", DbType:="DateTime")>
	Public Property LDATE() As Nullable(Of Date)
		Get
			Return Me._LDATE
		End Get
		Set(ByVal value As Nullable(Of Date))
			If (_LDATE.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._LDATE = value
				Me.SendPropertyChanged("LDATE")
			End If
		End Set
	End Property
	
	Private _LTIME As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LTIME", DbType:="VarChar(8)")>
	Public Property LTIME() As String
		Get
			Return Me._LTIME
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._LTIME, value) = false) Then
				Me.SendPropertyChanging
				Me._LTIME = value
				Me.SendPropertyChanged("LTIME")
			End If
		End Set
	End Property
	
	Private _LUSER As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LUSER", DbType:="VarChar(25)")>
	Public Property LUSER() As String
		Get
			Return Me._LUSER
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._LUSER, value) = false) Then
				Me.SendPropertyChanging
				Me._LUSER = value
				Me.SendPropertyChanged("LUSER")
			End If
		End Set
	End Property
	
	''' <summary>
	''' A tracking DataContext subscribes to these events. PropertyChangingEvent and
	''' PropertyChangedEvent, tested below, are the delegate fields VB keeps behind these two
	''' declarations.
	''' </summary>
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' Every setter calls this before the field changes; while nobody listens, as with an object
	''' built with New and never attached, it does nothing. It is Overridable, but an override that
	''' skips the raise would hide changes from a tracking DataContext.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	''' <summary>
	''' Raised after the assignment with the property's own name, for example "COMPNO", so a
	''' listener that reads the property back sees the new value.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

''' <summary>
''' Photo rows are keyed by the identity PT_ID rather than by PT_COMPNO and PT_EMPNBR, so the
''' mapping allows several photo rows for the same PT_COMPNO and PT_EMPNBR pair, including a NULL
''' PT_EMPNBR.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_PHOTO")>  _
Public Class HR_PHOTO
    Inherits BaseEntity
	
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' Each class keeps its own shared args object; this one is separate from the one in
	''' HR_SECURE_ACCESS.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _PT_COMPNO As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PT_COMPNO", DbType:="VarChar(3)")>
	Public Property PT_COMPNO() As String
		Get
			Return Me._PT_COMPNO
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._PT_COMPNO, value) = false) Then
				Me.SendPropertyChanging
				Me._PT_COMPNO = value
				Me.SendPropertyChanged("PT_COMPNO")
			End If
		End Set
	End Property
	
	Private _PT_EMPNBR As Nullable(Of Integer)

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PT_EMPNBR", DbType:="Int")>
	Public Property PT_EMPNBR() As Nullable(Of Integer)
		Get
			Return Me._PT_EMPNBR
		End Get
		Set(ByVal value As Nullable(Of Integer))
			If (_PT_EMPNBR.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PT_EMPNBR = value
				Me.SendPropertyChanged("PT_EMPNBR")
			End If
		End Set
	End Property
	
	Private _PT_ID As Integer

    ''' <summary>
    ''' Filled from the IDENTITY column after insert, so a photo built with New reads 0 until
    ''' SubmitChanges has run.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PT_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>
	Public Property PT_ID() As Integer
		Get
			Return Me._PT_ID
		End Get
		Set(ByVal value As Integer)
			If ((Me._PT_ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._PT_ID = value
				Me.SendPropertyChanged("PT_ID")
			End If
		End Set
	End Property
	
	Private _PT_PHOTO As System.Data.Linq.Binary

    ''' <summary>
    ''' Binary wraps the bytes of the Image column. UpdateCheck.Never leaves this column out of the
    ''' optimistic-concurrency WHERE clause that LINQ to SQL builds for UPDATE and DELETE, so a
    ''' photo changed elsewhere since loading does not by itself cause a ChangeConflictException;
    ''' the other columns still take part.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PT_PHOTO", DbType:="Image", UpdateCheck:=UpdateCheck.Never)>
	Public Property PT_PHOTO() As System.Data.Linq.Binary
		Get
			Return Me._PT_PHOTO
		End Get
		Set
			' The Set has no parameter list, so value has the property's type, Binary.
			' Object.Equals passes on to Binary.Equals, which compares byte content, so assigning
			' a new Binary with identical bytes raises no events and causes no update; Nothing
			' equals only Nothing.
			If (Object.Equals(Me._PT_PHOTO, value) = false) Then
				Me.SendPropertyChanging
				Me._PT_PHOTO = value
				Me.SendPropertyChanged("PT_PHOTO")
			End If
		End Set
	End Property
	
	Private _PT_LDATE As Nullable(Of Date)

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PT_LDATE", DbType:="DateTime")>
	Public Property PT_LDATE() As Nullable(Of Date)
		Get
			Return Me._PT_LDATE
		End Get
		Set(ByVal value As Nullable(Of Date))
			If (_PT_LDATE.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._PT_LDATE = value
				Me.SendPropertyChanged("PT_LDATE")
			End If
		End Set
	End Property
	
	Private _PT_LTIME As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PT_LTIME", DbType:="VarChar(8)")>
	Public Property PT_LTIME() As String
		Get
			Return Me._PT_LTIME
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._PT_LTIME, value) = false) Then
				Me.SendPropertyChanging
				Me._PT_LTIME = value
				Me.SendPropertyChanged("PT_LTIME")
			End If
		End Set
	End Property
	
	Private _PT_LUSER As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PT_LUSER", DbType:="VarChar(25)")>
	Public Property PT_LUSER() As String
		Get
			Return Me._PT_LUSER
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._PT_LUSER, value) = false) Then
				Me.SendPropertyChanging
				Me._PT_LUSER = value
				Me.SendPropertyChanged("PT_LUSER")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

''' <summary>
''' HRDEPT is the only class here whose primary key is not generated by the database, so the caller
''' must choose DF_NBR before insert. DF_INACTIVE is a plain nullable flag with no helper property.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HRDEPT")>  _
Public Class HRDEPT
    Inherits BaseEntity
	
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _DF_CO As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DF_CO", DbType:="VarChar(3)")>
	Public Property DF_CO() As String
		Get
			Return Me._DF_CO
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._DF_CO, value) = false) Then
				Me.SendPropertyChanging
				Me._DF_CO = value
				Me.SendPropertyChanged("DF_CO")
			End If
		End Set
	End Property
	
	Private _DF_NBR As String

    ''' <summary>
    ''' CanBeNull:=false together with NOT NULL makes DF_NBR required, with a value of up to seven
    ''' characters that, as the primary key, must be unique per row.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DF_NBR", DbType:="VarChar(7) NOT NULL", CanBeNull:=false, IsPrimaryKey:=true)>
	Public Property DF_NBR() As String
		Get
			Return Me._DF_NBR
		End Get
		Set(ByVal value As String)
			' String.Equals compares ordinally, so changing only the letter case, for example "a1"
			' to "A1", still raises both events and is sent as an update.
			If (String.Equals(Me._DF_NBR, value) = false) Then
				Me.SendPropertyChanging
				Me._DF_NBR = value
				Me.SendPropertyChanged("DF_NBR")
			End If
		End Set
	End Property
	
	Private _DF_NAME As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DF_NAME", DbType:="VarChar(25)")>
	Public Property DF_NAME() As String
		Get
			Return Me._DF_NAME
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._DF_NAME, value) = false) Then
				Me.SendPropertyChanging
				Me._DF_NAME = value
				Me.SendPropertyChanged("DF_NAME")
			End If
		End Set
	End Property
	
	Private _DF_GLNO As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DF_GLNO", DbType:="VarChar(25)")>
	Public Property DF_GLNO() As String
		Get
			Return Me._DF_GLNO
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._DF_GLNO, value) = false) Then
				Me.SendPropertyChanging
				Me._DF_GLNO = value
				Me.SendPropertyChanged("DF_GLNO")
			End If
		End Set
	End Property
	
	Private _DF_LDATE As Nullable(Of Date)

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DF_LDATE", DbType:="DateTime")>
	Public Property DF_LDATE() As Nullable(Of Date)
		Get
			Return Me._DF_LDATE
		End Get
		Set(ByVal value As Nullable(Of Date))
			If (_DF_LDATE.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DF_LDATE = value
				Me.SendPropertyChanged("DF_LDATE")
			End If
		End Set
	End Property
	
	Private _DF_LTIME As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DF_LTIME", DbType:="VarChar(8)")>
	Public Property DF_LTIME() As String
		Get
			Return Me._DF_LTIME
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._DF_LTIME, value) = false) Then
				Me.SendPropertyChanging
				Me._DF_LTIME = value
				Me.SendPropertyChanged("DF_LTIME")
			End If
		End Set
	End Property
	
	Private _DF_LUSER As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DF_LUSER", DbType:="VarChar(25)")>
	Public Property DF_LUSER() As String
		Get
			Return Me._DF_LUSER
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._DF_LUSER, value) = false) Then
				Me.SendPropertyChanging
				Me._DF_LUSER = value
				Me.SendPropertyChanged("DF_LUSER")
			End If
		End Set
	End Property
	
	''' <summary>
	''' DF_INACTIVE has three states: Nothing, True and False. Code that reads it must decide how to
	''' treat NULL, because nothing here collapses it to a Boolean the way the access checks do.
	''' </summary>
	Private _DF_INACTIVE As Nullable(Of Boolean)

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DF_INACTIVE", DbType:="Bit")>
	Public Property DF_INACTIVE() As Nullable(Of Boolean)
		Get
			Return Me._DF_INACTIVE
		End Get
		Set(ByVal value As Nullable(Of Boolean))
			If (_DF_INACTIVE.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._DF_INACTIVE = value
				Me.SendPropertyChanged("DF_INACTIVE")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' VB allows RaiseEvent only inside the class that declares the event, so each entity class
	''' carries its own copy of these two helpers.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class


''' <summary>
''' One row per audit entry, keyed by the identity RT_ID. RT_REQID is the only other NOT NULL
''' column; every remaining column may hold NULL.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.HR_REQAUDIT")>  _
Public Class HR_REQAUDIT
    Inherits BaseEntity
	
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _RT_COMP As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_COMP", DbType:="VarChar(3)")>
	Public Property RT_COMP() As String
		Get
			Return Me._RT_COMP
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._RT_COMP, value) = false) Then
				Me.SendPropertyChanging
				Me._RT_COMP = value
				Me.SendPropertyChanged("RT_COMP")
			End If
		End Set
	End Property
	
	Private _RT_ID As Integer

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>
	Public Property RT_ID() As Integer
		Get
			Return Me._RT_ID
		End Get
		Set(ByVal value As Integer)
			If ((Me._RT_ID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._RT_ID = value
				Me.SendPropertyChanged("RT_ID")
			End If
		End Set
	End Property
	
	Private _RT_REQID As Integer

    ''' <summary>
    ''' Mapped as Integer rather than Nullable, so an entry whose RT_REQID is never set inserts 0,
    ''' and this class never sends NULL to the NOT NULL column.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_REQID", DbType:="Int NOT NULL")>
	Public Property RT_REQID() As Integer
		Get
			Return Me._RT_REQID
		End Get
		Set(ByVal value As Integer)
			If ((Me._RT_REQID = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._RT_REQID = value
				Me.SendPropertyChanged("RT_REQID")
			End If
		End Set
	End Property
	
	Private _RT_REQTYPE As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_REQTYPE", DbType:="VarChar(10)")>
	Public Property RT_REQTYPE() As String
		Get
			Return Me._RT_REQTYPE
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._RT_REQTYPE, value) = false) Then
				Me.SendPropertyChanging
				Me._RT_REQTYPE = value
				Me.SendPropertyChanged("RT_REQTYPE")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Unlike RT_REQID, RT_EMPNBR is nullable, and setting Nothing over Nothing raises no events.
	''' </summary>
	Private _RT_EMPNBR As Nullable(Of Integer)

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_EMPNBR", DbType:="Int")>
	Public Property RT_EMPNBR() As Nullable(Of Integer)
		Get
			Return Me._RT_EMPNBR
		End Get
		Set(ByVal value As Nullable(Of Integer))
			If (_RT_EMPNBR.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RT_EMPNBR = value
				Me.SendPropertyChanged("RT_EMPNBR")
			End If
		End Set
	End Property
	
	Private _RT_SUPEREMAIL As String

    ''' <summary>
    ''' The only NVarChar column in the file, so it keeps Unicode text of up to 70 characters,
    ''' whereas the VarChar columns use the database's code page.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_SUPEREMAIL", DbType:="NVarChar(70)")>
	Public Property RT_SUPEREMAIL() As String
		Get
			Return Me._RT_SUPEREMAIL
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._RT_SUPEREMAIL, value) = false) Then
				Me.SendPropertyChanging
				Me._RT_SUPEREMAIL = value
				Me.SendPropertyChanged("RT_SUPEREMAIL")
			End If
		End Set
	End Property
	
	Private _RT_REASON As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_REASON", DbType:="VarChar(10)")>
	Public Property RT_REASON() As String
		Get
			Return Me._RT_REASON
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._RT_REASON, value) = false) Then
				Me.SendPropertyChanging
				Me._RT_REASON = value
				Me.SendPropertyChanged("RT_REASON")
			End If
		End Set
	End Property
	
	''' <summary>
	''' RT_FROM and RT_TO are independent nullable dates. Nothing here checks that RT_FROM precedes
	''' RT_TO or that RT_HRS matches the span between them.
	''' </summary>
	Private _RT_FROM As Nullable(Of Date)

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_FROM", DbType:="DateTime")>
	Public Property RT_FROM() As Nullable(Of Date)
		Get
			Return Me._RT_FROM
		End Get
		Set(ByVal value As Nullable(Of Date))
			If (_RT_FROM.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RT_FROM = value
				Me.SendPropertyChanged("RT_FROM")
			End If
		End Set
	End Property
	
	Private _RT_TO As Nullable(Of Date)

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_TO", DbType:="DateTime")>
	Public Property RT_TO() As Nullable(Of Date)
		Get
			Return Me._RT_TO
		End Get
		Set(ByVal value As Nullable(Of Date))
			If (_RT_TO.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RT_TO = value
				Me.SendPropertyChanged("RT_TO")
			End If
		End Set
	End Property
	
	Private _RT_HRS As Nullable(Of Decimal)

    ''' <summary>
    ''' Decimal(18,4) keeps four digits after the point, so 7.5 comes back as 7.5000. Setting 7.5
    ''' over a loaded 7.5000 raises nothing, because Decimal equality ignores trailing zeros.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_HRS", DbType:="Decimal(18,4)")>
	Public Property RT_HRS() As Nullable(Of Decimal)
		Get
			Return Me._RT_HRS
		End Get
		Set(ByVal value As Nullable(Of Decimal))
			If (_RT_HRS.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RT_HRS = value
				Me.SendPropertyChanged("RT_HRS")
			End If
		End Set
	End Property
	
	Private _RT_TRSTYPE As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_TRSTYPE", DbType:="VarChar(10)")>
	Public Property RT_TRSTYPE() As String
		Get
			Return Me._RT_TRSTYPE
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._RT_TRSTYPE, value) = false) Then
				Me.SendPropertyChanging
				Me._RT_TRSTYPE = value
				Me.SendPropertyChanged("RT_TRSTYPE")
			End If
		End Set
	End Property
	
	Private _RT_TRSTYPE_TABL As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_TRSTYPE_TABL", DbType:="VarChar(4)")>
	Public Property RT_TRSTYPE_TABL() As String
		Get
			Return Me._RT_TRSTYPE_TABL
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._RT_TRSTYPE_TABL, value) = false) Then
				Me.SendPropertyChanging
				Me._RT_TRSTYPE_TABL = value
				Me.SendPropertyChanged("RT_TRSTYPE_TABL")
			End If
		End Set
	End Property
	
	Private _RT_LDATE As Nullable(Of Date)

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_LDATE", DbType:="DateTime")>
	Public Property RT_LDATE() As Nullable(Of Date)
		Get
			Return Me._RT_LDATE
		End Get
		Set(ByVal value As Nullable(Of Date))
			If (_RT_LDATE.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._RT_LDATE = value
				Me.SendPropertyChanged("RT_LDATE")
			End If
		End Set
	End Property
	
	Private _RT_LTIME As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_LTIME", DbType:="VarChar(8)")>
	Public Property RT_LTIME() As String
		Get
			Return Me._RT_LTIME
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._RT_LTIME, value) = false) Then
				Me.SendPropertyChanging
				Me._RT_LTIME = value
				Me.SendPropertyChanged("RT_LTIME")
			End If
		End Set
	End Property
	
	Private _RT_LUSER As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_LUSER", DbType:="VarChar(25)")>
	Public Property RT_LUSER() As String
		Get
			Return Me._RT_LUSER
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._RT_LUSER, value) = false) Then
				Me.SendPropertyChanging
				Me._RT_LUSER = value
				Me.SendPropertyChanged("RT_LUSER")
			End If
		End Set
	End Property
	
	''' <summary>
	''' At 500 characters, RT_ACTION is the widest text column in the file. The setter compares the
	''' whole string, so values that differ only in their last character still count as a change.
	''' </summary>
	Private _RT_ACTION As String

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_RT_ACTION", DbType:="VarChar(500)")>
	Public Property RT_ACTION() As String
		Get
			Return Me._RT_ACTION
		End Get
		Set(ByVal value As String)
			If (String.Equals(Me._RT_ACTION, value) = false) Then
				Me.SendPropertyChanging
				Me._RT_ACTION = value
				Me.SendPropertyChanged("RT_ACTION")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' Uses the same guard as the other classes: with no listener, no event is raised, but the
	''' calling setter still assigns the field.
	''' </summary>
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub

	''' <summary>
	''' A new PropertyChangedEventArgs is built on each call because it carries the specific
	''' property name, unlike the shared changing args.
	''' </summary>
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
