' Maps one row of dbo.HR_ONCALL_HOURS for LINQ to SQL, with two sets of seven nullable
' Decimal(18,4) columns (CH_HRS1..7 and CH_OCHRS1..7) plus the CH_LDATE, CH_LTIME and CH_LUSER
' columns. Each mapped property keeps its value in the private field named by its Storage
' attribute. Its setter raises PropertyChanging, writes the field, then raises PropertyChanged,
' and it does this only when the new value differs, so listeners such as a DataContext change
' tracker see only real edits. Read-only Double properties give callers each day's value and turn
' a null column into 0.
Imports System.ComponentModel
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.HR_ONCALL_HOURS")>
Public Class HR_ONCALL_HOUR
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' Backing fields are named in the Column attributes' Storage settings, so LINQ to SQL fills
    ''' them directly when loading rows; renaming a field without updating its attribute breaks the
    ''' mapping.
    ''' </summary>
    Private _CH_COMPNO As String
    Private _CH_ID As Integer
    Private _CH_HRS1 As Nullable(Of Decimal)
    Private _CH_HRS2 As Nullable(Of Decimal)
    Private _CH_HRS3 As Nullable(Of Decimal)
    Private _CH_HRS4 As Nullable(Of Decimal)
    Private _CH_HRS5 As Nullable(Of Decimal)
    Private _CH_HRS6 As Nullable(Of Decimal)
    Private _CH_HRS7 As Nullable(Of Decimal)
    Private _CH_OCHRS1 As Nullable(Of Decimal)
    Private _CH_OCHRS2 As Nullable(Of Decimal)
    Private _CH_OCHRS3 As Nullable(Of Decimal)
    Private _CH_OCHRS4 As Nullable(Of Decimal)
    Private _CH_OCHRS5 As Nullable(Of Decimal)
    Private _CH_OCHRS6 As Nullable(Of Decimal)
    Private _CH_OCHRS7 As Nullable(Of Decimal)
    Private _CH_LDATE As Nullable(Of DateTime)
    Private _CH_LTIME As String
    Private _CH_LUSER As String

    ''' <summary>
    ''' Each of the seven NumHrsOnCall properties reads the CH_OCHRS column with the same index,
    ''' from SundayNumHrsOnCall on CH_OCHRS1 to SaturdayNumHrsOnCall on CH_OCHRS7.
    ''' </summary>
    Public ReadOnly Property SundayNumHrsOnCall As Double
        Get
            ' A null column makes .Value throw InvalidOperationException, which the Catch turns
            ' into 0. A stored 7.5000 comes back as 7.5, and a null comes back as 0, so callers
            ' cannot tell null from a real zero.
            Try
                Return Convert.ToDouble(CH_OCHRS1.Value)
            Catch ex As Exception
                ' Any exception gives 0 here, not only the null case.
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Reads CH_OCHRS2 and returns 0 when it is null.
    ''' </summary>
    Public ReadOnly Property MondayNumHrsOnCall As Double
        Get
            Try
                Return Convert.ToDouble(CH_OCHRS2.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Reads CH_OCHRS3 and returns 0 when it is null.
    ''' </summary>
    Public ReadOnly Property TuesdayNumHrsOnCall As Double
        Get
            Try
                Return Convert.ToDouble(CH_OCHRS3.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Reads CH_OCHRS4 and returns 0 when it is null.
    ''' </summary>
    Public ReadOnly Property WednesdayNumHrsOnCall As Double
        Get
            Try
                Return Convert.ToDouble(CH_OCHRS4.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Reads CH_OCHRS5 and returns 0 when it is null.
    ''' </summary>
    Public ReadOnly Property ThursdayNumHrsOnCall As Double
        Get
            Try
                Return Convert.ToDouble(CH_OCHRS5.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Reads CH_OCHRS6 and returns 0 when it is null.
    ''' </summary>
    Public ReadOnly Property FridayNumHrsOnCall As Double
        Get
            Try
                Return Convert.ToDouble(CH_OCHRS6.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Reads CH_OCHRS7, the last of the seven CH_OCHRS columns, and returns 0 when it is null.
    ''' </summary>
    Public ReadOnly Property SaturdayNumHrsOnCall As Double
        Get
            Try
                Return Convert.ToDouble(CH_OCHRS7.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ' Sunday Hours On Call Pay
    Public ReadOnly Property SundayHrsOnCallPay As Double
        Get
            ' The HrsOnCallPay properties read the CH_HRS columns, not CH_OCHRS, with Sunday on
            ' CH_HRS1 through Saturday on CH_HRS7. They use the same null-to-0 fallback through
            ' the caught exception.
            Try
                Return Convert.ToDouble(CH_HRS1.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ' Monday Hours On Call Pay
    Public ReadOnly Property MondayHrsOnCallPay As Double
        Get
            ' Reads CH_HRS2 and returns 0 when it is null.
            Try
                Return Convert.ToDouble(CH_HRS2.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ' TuesDay Hours On Call Pay
    Public ReadOnly Property TuesdayHrsOnCallPay As Double
        Get
            ' Reads CH_HRS3 and returns 0 when it is null.
            Try
                Return Convert.ToDouble(CH_HRS3.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ' WednesDay Hours On Call Pay
    Public ReadOnly Property WednesdayHrsOnCallPay As Double
        Get
            ' Reads CH_HRS4 and returns 0 when it is null.
            Try
                Return Convert.ToDouble(CH_HRS4.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ' ThursDay Hours On Call Pay
    Public ReadOnly Property ThursdayHrsOnCallPay As Double
        Get
            ' Reads CH_HRS5 and returns 0 when it is null.
            Try
                Return Convert.ToDouble(CH_HRS5.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ' FriDay Hours On Call Pay
    Public ReadOnly Property FridayHrsOnCallPay As Double
        Get
            ' Reads CH_HRS6 and returns 0 when it is null.
            Try
                Return Convert.ToDouble(CH_HRS6.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ' Saturday Hours On Call pay
    Public ReadOnly Property SaturdayHrsOnCallPay As Double
        Get
            ' Reads CH_HRS7 and returns 0 when it is null.
            Try
                Return Convert.ToDouble(CH_HRS7.Value)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' One shared instance is reused for every PropertyChanging event, so no object is created per
    ''' edit. Its property name is empty, so handlers learn only that this object is about to
    ''' change, not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The static String.Equals accepts Nothing on either side, so setting Nothing over Nothing
    ''' raises no events, while Nothing over "" counts as a change.
    ''' </summary>
    <Column(Storage:="_CH_COMPNO", DbType:="VarChar(3)")>
    Public Property CH_COMPNO() As String
        Get
            Return Me._CH_COMPNO
        End Get
        Set(value As String)
            If (String.Equals(Me._CH_COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_COMPNO = value
                Me.SendPropertyChanged("CH_COMPNO")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Identity primary key generated by the database. With AutoSync.OnInsert, LINQ to SQL reads
    ''' the generated value back into _CH_ID after an insert is submitted, so the value is
    ''' meaningful only after that.
    ''' </summary>
    <Column(Storage:="_CH_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property CH_ID() As Integer
        Get
            Return Me._CH_ID
        End Get
        Set(value As Integer)
            ' Raises events only when the integer actually changes, as the other setters do.
            If ((Me._CH_ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_ID = value
                Me.SendPropertyChanged("CH_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(18,4) holds four decimal places. Nullable.Equals treats two nulls as equal and a
    ''' null against any number as unequal, so clearing a value raises events but clearing it again
    ''' does not.
    ''' </summary>
    <Column(Storage:="_CH_HRS1", DbType:="Decimal(18,4)")>
    Public Property CH_HRS1() As Nullable(Of Decimal)
        Get
            Return Me._CH_HRS1
        End Get
        Set(value As Nullable(Of Decimal))
            ' Decimal equality ignores scale, so assigning 8.00 over 8.0000 is not a change and
            ' raises no events.
            If (Me._CH_HRS1.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_HRS1 = value
                Me.SendPropertyChanged("CH_HRS1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern as CH_HRS1. SendPropertyChanging must run before the field write so
    ''' a tracker can capture the original value first.
    ''' </summary>
    <Column(Storage:="_CH_HRS2", DbType:="Decimal(18,4)")>
    Public Property CH_HRS2() As Nullable(Of Decimal)
        Get
            Return Me._CH_HRS2
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_HRS2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_HRS2 = value
                Me.SendPropertyChanged("CH_HRS2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern as CH_HRS1, for the third CH_HRS column.
    ''' </summary>
    <Column(Storage:="_CH_HRS3", DbType:="Decimal(18,4)")>
    Public Property CH_HRS3() As Nullable(Of Decimal)
        Get
            Return Me._CH_HRS3
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_HRS3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_HRS3 = value
                Me.SendPropertyChanged("CH_HRS3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern as CH_HRS1, for the fourth CH_HRS column.
    ''' </summary>
    <Column(Storage:="_CH_HRS4", DbType:="Decimal(18,4)")>
    Public Property CH_HRS4() As Nullable(Of Decimal)
        Get
            Return Me._CH_HRS4
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_HRS4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_HRS4 = value
                Me.SendPropertyChanged("CH_HRS4")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern as CH_HRS1, for the fifth CH_HRS column.
    ''' </summary>
    <Column(Storage:="_CH_HRS5", DbType:="Decimal(18,4)")>
    Public Property CH_HRS5() As Nullable(Of Decimal)
        Get
            Return Me._CH_HRS5
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_HRS5.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_HRS5 = value
                Me.SendPropertyChanged("CH_HRS5")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern as CH_HRS1, for the sixth CH_HRS column.
    ''' </summary>
    <Column(Storage:="_CH_HRS6", DbType:="Decimal(18,4)")>
    Public Property CH_HRS6() As Nullable(Of Decimal)
        Get
            Return Me._CH_HRS6
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_HRS6.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_HRS6 = value
                Me.SendPropertyChanged("CH_HRS6")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern as CH_HRS1, for the seventh CH_HRS column.
    ''' </summary>
    <Column(Storage:="_CH_HRS7", DbType:="Decimal(18,4)")>
    Public Property CH_HRS7() As Nullable(Of Decimal)
        Get
            Return Me._CH_HRS7
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_HRS7.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_HRS7 = value
                Me.SendPropertyChanged("CH_HRS7")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The CH_OCHRS columns back the NumHrsOnCall properties. A value set here shows up there as a
    ''' Double on the next read, and a null shows up as 0.
    ''' </summary>
    <Column(Storage:="_CH_OCHRS1", DbType:="Decimal(18,4)")>
    Public Property CH_OCHRS1() As Nullable(Of Decimal)
        Get
            Return Me._CH_OCHRS1
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_OCHRS1.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_OCHRS1 = value
                Me.SendPropertyChanged("CH_OCHRS1")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern, for the second CH_OCHRS column.
    ''' </summary>
    <Column(Storage:="_CH_OCHRS2", DbType:="Decimal(18,4)")>
    Public Property CH_OCHRS2() As Nullable(Of Decimal)
        Get
            Return Me._CH_OCHRS2
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_OCHRS2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_OCHRS2 = value
                Me.SendPropertyChanged("CH_OCHRS2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern, for the third CH_OCHRS column.
    ''' </summary>
    <Column(Storage:="_CH_OCHRS3", DbType:="Decimal(18,4)")>
    Public Property CH_OCHRS3() As Nullable(Of Decimal)
        Get
            Return Me._CH_OCHRS3
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_OCHRS3.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_OCHRS3 = value
                Me.SendPropertyChanged("CH_OCHRS3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern, for the fourth CH_OCHRS column.
    ''' </summary>
    <Column(Storage:="_CH_OCHRS4", DbType:="Decimal(18,4)")>
    Public Property CH_OCHRS4() As Nullable(Of Decimal)
        Get
            Return Me._CH_OCHRS4
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_OCHRS4.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_OCHRS4 = value
                Me.SendPropertyChanged("CH_OCHRS4")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern, for the fifth CH_OCHRS column.
    ''' </summary>
    <Column(Storage:="_CH_OCHRS5", DbType:="Decimal(18,4)")>
    Public Property CH_OCHRS5() As Nullable(Of Decimal)
        Get
            Return Me._CH_OCHRS5
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_OCHRS5.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_OCHRS5 = value
                Me.SendPropertyChanged("CH_OCHRS5")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern, for the sixth CH_OCHRS column.
    ''' </summary>
    <Column(Storage:="_CH_OCHRS6", DbType:="Decimal(18,4)")>
    Public Property CH_OCHRS6() As Nullable(Of Decimal)
        Get
            Return Me._CH_OCHRS6
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_OCHRS6.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_OCHRS6 = value
                Me.SendPropertyChanged("CH_OCHRS6")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same change-only pattern, for the seventh CH_OCHRS column.
    ''' </summary>
    <Column(Storage:="_CH_OCHRS7", DbType:="Decimal(18,4)")>
    Public Property CH_OCHRS7() As Nullable(Of Decimal)
        Get
            Return Me._CH_OCHRS7
        End Get
        Set(value As Nullable(Of Decimal))
            If (Me._CH_OCHRS7.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_OCHRS7 = value
                Me.SendPropertyChanged("CH_OCHRS7")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable DateTime compared with Equals, so null and a set date differ. The value is stored
    ''' as given, with no rounding or time zone handling in this class.
    ''' </summary>
    <Column(Storage:="_CH_LDATE", DbType:="DateTime")>
    Public Property CH_LDATE() As Nullable(Of DateTime)
        Get
            Return Me._CH_LDATE
        End Get
        Set(value As Nullable(Of DateTime))
            If (Me._CH_LDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_LDATE = value
                Me.SendPropertyChanged("CH_LDATE")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter checks no length, so a string over eight characters passes here and meets the
    ''' VarChar(8) limit only when the row is written to the database.
    ''' </summary>
    <Column(Storage:="_CH_LTIME", DbType:="VarChar(8)")>
    Public Property CH_LTIME() As String
        Get
            Return Me._CH_LTIME
        End Get
        Set(value As String)
            If (String.Equals(Me._CH_LTIME, value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_LTIME = value
                Me.SendPropertyChanged("CH_LTIME")
            End If
        End Set
    End Property

    ''' <summary>
    ''' As with CH_LTIME, the VarChar(25) limit is not enforced in the setter.
    ''' </summary>
    <Column(Storage:="_CH_LUSER", DbType:="VarChar(25)")>
    Public Property CH_LUSER() As String
        Get
            Return Me._CH_LUSER
        End Get
        Set(value As String)
            If (String.Equals(Me._CH_LUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._CH_LUSER = value
                Me.SendPropertyChanged("CH_LUSER")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raised with the shared empty-name argument before each real change; the property's own name
    ''' goes out only through PropertyChanged.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raised after the field is written, carrying the column property's name exactly as passed by
    ''' its setter.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Overridable so a subclass can hook or suppress change notification. Raising with no
    ''' subscribers does nothing.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    ''' <summary>
    ''' Creates a new event args object per change. The name string must match the property name for
    ''' binding and tracking listeners to match it.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
