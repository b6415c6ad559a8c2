' Maps one row of the dbo.HR_VACTIMEOFF_REQ table to an object for LINQ to SQL and adds read-only
' properties that turn the raw columns into display text and HTML fragments for web pages. The
' column properties hold the stored values and, on each real change, raise PropertyChanging before
' and PropertyChanged after through the two Send methods at the end. The display properties read
' those columns, and REASON_DESC and Supervisor also call lookups on a data context kept in the
' ASP.NET session under "LocalContext", so they need a live HttpContext with session state. Most
' display getters catch exceptions and fall back to an empty string, False, "0.00" or the raw
' code. Hours, FromDate and ToDate have no such guard and throw when their column has no value.
Imports System
Imports System.Data
Imports System.Data.Linq.Mapping
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Data.Linq
Imports System.ComponentModel.DataAnnotations
Imports System.Web.HttpContext
Imports CYRETOR.UtilityObjects

''' <summary>
''' LINQ to SQL maps the class to this table through the Column attributes below. Members without a
''' Column attribute, such as Action and the display properties, are never read from or written to
''' the row. MetadataType points data annotations at HR_VACTIMEOFF_REQ_MetaData, so attributes
''' declared there apply to these properties.
''' </summary>
<Table(Name:="dbo.HR_VACTIMEOFF_REQ"), MetadataType(GetType(HR_VACTIMEOFF_REQ_MetaData))> _
Public Class HR_VACTIMEOFF_REQ
    Inherits BaseEntity
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' One shared args instance with an empty property name is reused for every PropertyChanging
    ''' event from every instance, which avoids an allocation per setter call. Handlers therefore
    ''' cannot learn from these args which property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Returns the data context used by the lookup properties REASON_DESC and Supervisor. The
    ''' context is shared through session state, so every entity read in the same user session
    ''' reuses the same instance; _ctx keeps a copy on this entity as well.
    ''' </summary>
    Public ReadOnly Property LocalContext() As INFOHRDBDataContext
        Get
            ' Current is HttpContext.Current through the Imports, so this getter needs a request
            ' with session state. Outside a request Current is Nothing and the access throws,
            ' which the callers' Catch blocks turn into their fallback values.
            If Current.Session("LocalContext") Is Nothing Then
                ' When the session slot is empty but this entity already holds a context, that
                ' context is returned without being put back into the session.
                If _ctx Is Nothing Then
                    _ctx = New INFOHRDBDataContext
                    ' Turning off object tracking makes the context read-only in LINQ to SQL:
                    ' queries skip identity tracking, and SubmitChanges on it throws. LINQ to SQL
                    ' only accepts this setting before the first query runs, which is why it comes
                    ' right after construction.
                    _ctx.ObjectTrackingEnabled = False
                    Current.Session("LocalContext") = _ctx
                    log.Debug("=======================================================================================creating context")
                End If
            Else
                ' DirectCast throws InvalidCastException if another part of the application stores
                ' a different type under the same "LocalContext" key.
                _ctx = DirectCast(Current.Session("LocalContext"), INFOHRDBDataContext)
            End If

            Return _ctx
        End Get
    End Property
    ''' <summary>
    ''' These are unmapped auto-properties, so values set on them live only on this object and are
    ''' never saved to or loaded from the table.
    ''' </summary>
    Public Property Action() As String

    Public Property SendEmployeeMail() As Boolean
    Public Property SendSupervisorMail() As Boolean

    ''' <summary>
    ''' Exposes VT_REQID as a plain Integer. The getter resets the scratch field _refno to 0 and
    ''' converts VT_REQID through GetInt only when it has a value, so an empty column reads as 0
    ''' (Nothing gives 0, 57 gives 57). The setter writes VT_REQID and so raises the usual change
    ''' events; assigning 0 stores 0 rather than clearing the column.
    ''' </summary>
    Public Property RefeNo() As Integer
        Get
            _refno = 0
            If Me.VT_REQID.HasValue Then
                _refno = GetInt(Me.VT_REQID)
            End If
            Return _refno
        End Get
        Set(ByVal Value As Integer)
            Me.VT_REQID = Value
        End Set
    End Property

    ''' <summary>
    ''' Resolves the reason code to display text by passing VT_REASON and the table code "ADRE" to
    ''' GetCodeDesc on the session context. When the lookup gives empty text the code itself is
    ''' shown. When anything throws (no session, lookup failure) the raw VT_REASON is returned,
    ''' which may be Nothing.
    ''' </summary>
    Public Overrides Property REASON_DESC() As String
        Get
            Dim txt As String
            Try
                txt = SafeString(LocalContext.GetCodeDesc(VT_REASON, "ADRE"))
                ' IIf evaluates both branches, so SafeString(VT_REASON) runs even when a
                ' description was found; its Object result is converted back to String on return.
                Return IIf(txt = "", SafeString(VT_REASON), txt)

            Catch ex As Exception
                Return VT_REASON
            End Try
        End Get
        Set(ByVal value As String)
            ' Assigned values are kept in _ar only; VT_REASON and the getter's result are
            ' unaffected.
            _ar = value
        End Set
    End Property

    ''' <summary>
    ''' Formats VT_HRS with two decimals and the current culture's separators, so 7.5 becomes
    ''' "7.50". VT_HRS must have a value: .Value on an empty Nullable throws
    ''' InvalidOperationException, and there is no Catch here.
    ''' </summary>
    Public ReadOnly Property Hours() As String
        Get
            Return (FormatNumber(VT_HRS.Value, 2))
        End Get
    End Property

    ''' <summary>
    ''' Uses the short date pattern "d" of the current thread culture with no time part. VT_FROM
    ''' must have a value or InvalidOperationException is thrown.
    ''' </summary>
    Public ReadOnly Property FromDate() As String
        Get
            Return VT_FROM.Value.ToString("d")
        End Get

    End Property

    ''' <summary>
    ''' Same rule as FromDate, applied to VT_TO.
    ''' </summary>
    Public ReadOnly Property ToDate() As String
        Get
            Return VT_TO.Value.ToString("d")
        End Get
    End Property

    ''' <summary>
    ''' Math.Round on a Decimal uses banker's rounding by default, so 7.125 becomes 7.12 and 7.135
    ''' becomes 7.14. The result becomes a string by concatenation with "", so its digits follow
    ''' Decimal.ToString rather than the fixed two-place format used by Hours. An empty VT_TOTHRS
    ''' throws on .Value and is reported as "0.00".
    ''' </summary>
    Public ReadOnly Property TotalHours() As String
        Get
            Try
                Return "" & Math.Round(VT_TOTHRS.Value, 2)
            Catch ex As Exception
                Return ("0.00")
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Shows the user's holiday choice as "Yes" or "No". .Value is evaluated before IIf is called,
    ''' so an empty column throws and is shown as "" rather than "No".
    ''' </summary>
    Public ReadOnly Property IsHolidayExcluded() As String
        Get
            Try
                Return (IIf(VT_EXCLUDE_HOLIDAY.Value, "Yes", "No"))
            Catch ex As Exception
                Return ("")
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Weekend counterpart of IsHolidayExcluded, with the same mapping: True gives "Yes", False
    ''' gives "No", empty gives "".
    ''' </summary>
    Public ReadOnly Property IsWeekendExcluded() As String
        Get
            Try
                Return (IIf(VT_EXCLUDE_WEEKEND.Value, "Yes", "No"))
            Catch ex As Exception
                Return ("")
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns the supervisor's name from GetEMPName on the session context when VT_SUPER holds an
    ''' employee number. It returns "" when the column is empty or when the lookup or session access
    ''' throws. Each read runs the lookup again; nothing is cached on the entity.
    ''' </summary>
    Public ReadOnly Property Supervisor() As String
        Get
            Try
                If VT_SUPER.HasValue Then
                    Return (LocalContext.GetEMPName(VT_SUPER.Value))
                Else
                    Return ("")
                End If

            Catch ex As Exception
                Return ("")
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Boolean forms of the exclusion flags: an empty column counts as False, whereas
    ''' IsWeekendExcluded gives "" for it.
    ''' </summary>
    Public ReadOnly Property WeekendExcluded() As Boolean
        Get
            Try
                Return VT_EXCLUDE_WEEKEND.Value
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Same as WeekendExcluded, for VT_EXCLUDE_HOLIDAY: an empty column counts as False.
    ''' </summary>
    Public ReadOnly Property HolidayExcluded() As Boolean
        Get
            Try
                Return VT_EXCLUDE_HOLIDAY.Value
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Compares calendar dates only, so a request starting later today is not future-dated while
    ''' one starting tomorrow is. The comparison uses the server clock (Now). An empty VT_FROM
    ''' throws on .Value and yields False.
    ''' </summary>
    Public ReadOnly Property FutureDated() As Boolean
        Get
            Try
                If VT_FROM.Value.Date > Now.Date Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Reads the stored VT_ISSCHEDULEREQ bit, with an empty column as False. IsScheduleRequest
    ''' below answers from the VT_RULESUMMARY text instead, so the two can disagree if the bit and
    ''' the summary were written differently.
    ''' </summary>
    Public ReadOnly Property HasScheduleMoble() As Boolean
        Get
            Try
                Return (VT_ISSCHEDULEREQ.Value)

            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Case-insensitive substring test on the rule summary: the text is upper-cased and trimmed,
    ''' then searched for "HASSCHEDULE=TRUE". An empty summary makes ToUpper throw, which yields
    ''' False.
    ''' </summary>
    Public ReadOnly Property IsScheduleRequest() As Boolean
        Get

            Dim txt As String
            Dim result As Boolean = False
            Try
                txt = (VT_RULESUMMARY.ToUpper.Trim)
                If txt.Contains("HASSCHEDULE=TRUE") Then
                    Return (True)
                Else
                    Return (False)
                End If
            Catch ex As Exception
                Return False

            End Try

        End Get
    End Property

    ''' <summary>
    ''' Same substring test, for "OVERIDE=TRUE". The token is matched exactly as spelled here, so
    ''' the code that writes VT_RULESUMMARY must use the same spelling for the result to be True.
    ''' </summary>
    Public ReadOnly Property IsOverride() As Boolean
        Get
            Dim txt As String
            Try
                txt = (VT_RULESUMMARY.ToUpper.Trim)

                If txt.Contains("OVERIDE=TRUE") Then
                    Return (True)
                Else
                    Return (False)
                End If

            Catch ex As Exception
                Return False
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Translates the rule summary into HTML list items in a fixed order: schedule, absent-type
    ''' code, request type, work schedule rules, IT admin rules, exceed allowances, then the user's
    ''' own exclusion choices. Only fixed strings are emitted, never the summary text itself, so
    ''' tokens not tested here are ignored. The result holds li items without an enclosing list
    ''' element.
    ''' </summary>
    Public ReadOnly Property RuleDescription() As String
        Get
            Try
                Dim res As String = ""
                Dim HasSchedule As Boolean = False
                Dim HasValidWSCalRules As Boolean = False

                ' Matching is case-insensitive because both the summary and every token are upper
                ' case. A Nothing summary throws NullReferenceException here and falls through to
                ' the Catch.
                Dim txt As String = (VT_RULESUMMARY.ToUpper.Trim)

                ' The first two items are always present. They are styled as highlighted warnings
                ' and each is followed by a br tag; the rest are plain items.
                If txt.Contains("HASSCHEDULE=TRUE") Then
                    res += "<li style='color:Red; font-weight:bold; background-color:Yellow;'>Employee has a Schedule</li> " & vbCrLf & "<br>"
                    HasSchedule = True
                Else
                    res += "<li style='color:Red; font-weight:bold; background-color:Yellow;'>Employee does not have a Schedule</li> " & vbCrLf & "<br>"
                    HasSchedule = False
                End If

                If txt.Contains("ISABCENT=TRUE") Then
                    res += "<li style='color:Red; font-weight:bold; background-color:Yellow;'>REASON CODE IS A ABSENT TYPE CODE.</li> " & vbCrLf & "<br>"
                Else
                    res += "<li style='color:Red; font-weight:bold; background-color:Yellow;'>REASON CODE IS NOT A ABSENT TYPE CODE</li> " & vbCrLf & "<br>"
                End If

                ' In this ElseIf chain only the first matching type is reported, in the order
                ' listed, and nothing if no type token is found. Tokens are matched as spelled,
                ' including "ENTITLMENT" for vacation.
                If txt.Contains("TYPE=VACATION ENTITLMENT") Then
                    res += "<li>Vacation Entitlement Request</li>" + vbCrLf
                ElseIf txt.Contains("TYPE=HOURLY ENTITLEMENT") Then
                    res += "<li>Hourly Entitlement Request</li>" + vbCrLf
                ElseIf txt.Contains("TYPE=COMPENSATORY ENTITLEMENT") Then
                    res += "<li>Compensatory Time Request</li>" + vbCrLf
                ElseIf txt.Contains("TYPE=SICK ENTITLEMENT") Then
                    res += "<li>Sick Entitlement Request</li>" + vbCrLf
                ElseIf txt.Contains("TYPE=OTHER TIME OFF(NO ENTITLEMENT)") Then
                    res += "<li> Other Time off Request</li>" + vbCrLf
                End If

                ' The five work-schedule items are emitted only when the summary lacks "NO WS
                ' RULES APPLIED". HasValidWSCalRules records that outcome for the IT admin section
                ' below.
                If txt.Contains("NO WS RULES APPLIED") Then
                    res += " <li> No Work Schedule Rules applied</li>" + vbCrLf
                    HasValidWSCalRules = False
                Else
                    HasValidWSCalRules = True

                    If txt.Contains("XWSH=TRUE") Then
                        res += "<li> Work Schedule exclude Holidays</li>" + vbCrLf
                    Else
                        res += "<li> Work Schedule does not exclude Holidays</li>" + vbCrLf
                    End If

                    If txt.Contains("XWSW=TRUE") Then
                        res += "<li> Work Schedule Exclude Weekends</li>" + vbCrLf
                    Else
                        res += "<li> Work Schedule does not Exclude Weekends</li>" + vbCrLf
                    End If

                    If txt.Contains("DEFAULT HP=TRUE") Then
                        res += "<li>Default Hours per day</li>" + vbCrLf
                    Else
                        res += "<li> Do not default Hours per day</li>" + vbCrLf
                    End If

                    If txt.Contains("OVERIDE=TRUE") Then
                        res += "<li> Employee could change Hours.</li>" + vbCrLf
                    Else
                        res += "<li> Employee could not change Hours.</li>" + vbCrLf
                    End If

                    If txt.Contains("IGNORE SINGLE DAY=TRUE") Then
                        res += "<li> Single day request can ignore schedule</li>" + vbCrLf
                    Else
                        res += "<li> Single day request could not ignore schedule</li>" + vbCrLf
                    End If
                End If

                ' IT admin exclusions are listed only when the summary has "IT ADMIN RULES~" and
                ' no work-schedule rules applied; when schedule rules are present, a single item
                ' says they take precedence. For example, a summary with "NO WS RULES APPLIED",
                ' "IT ADMIN RULES~" and "XH=TRUE" but no "XW=TRUE" yields "IT Admin Rules
                ' Applied", "IT Admin Exclude Holidays" and "IT Admin DO NOT Exclude Weekends".
                If txt.Contains("IT ADMIN RULES~") Then
                    res += "<li>IT Admin Rules Applied </li>" + vbCrLf
                    If HasValidWSCalRules Then
                        res += " <li> Schedule Rule overrides IT admin exclude Holiday/weekend rule</li>" + vbCrLf
                    Else
                        ' "XH=TRUE" and "XW=TRUE" are not substrings of "XWSH=TRUE" or
                        ' "XWSW=TRUE", so the schedule tokens do not trigger these checks.
                        If txt.Contains("XH=TRUE") Then
                            res += "<li>IT Admin Exclude Holidays</li>" + vbCrLf
                        Else
                            res += "<li> IT Admin DO NOT Exclude Holidays</li>" + vbCrLf
                        End If

                        If txt.Contains("XW=TRUE") Then
                            res += "<li> IT Admin Exclude Weekends</li>" + vbCrLf
                        Else
                            res += "<li> IT Admin DO NOT Exclude Weekends</li>" + vbCrLf
                        End If
                    End If
                Else
                    res += "<li> IT Admin Rules may have only applied based on warning settings</li>" + vbCrLf
                End If

                ' The TRUE and FALSE chains are independent, and each reports at most one
                ' entitlement type: the first match in vacation, hourly, comp, sick order. A
                ' summary with "ALLOW SICK EXCEED=TRUE" and "ALLOW VACATION EXCEED=FALSE" gives
                ' both a sick-can-exceed and a vacation-cannot-exceed item. A summary with both
                ' "ALLOW VACATION EXCEED=TRUE" and "ALLOW HOURLY EXCEED=TRUE" reports only the
                ' vacation allowance.
                If txt.Contains("ALLOW VACATION EXCEED=TRUE") Then
                    res += "<li> Based on Configuration employee can exceed their vacation entitlement</li>" + vbCrLf
                ElseIf txt.Contains("ALLOW HOURLY EXCEED=TRUE") Then
                    res += "<li>Based on Configuration employee can exceed their hourly entitlement</li>" + vbCrLf
                ElseIf txt.Contains("ALLOW COMP EXCEED=TRUE") Then
                    res += "<li> Based on Configuration employee can exceed their comp time.</li>" + vbCrLf
                ElseIf txt.Contains("ALLOW SICK EXCEED=TRUE") Then
                    res += "<li> Based on Configuration Employee can exceed their sick entitlement</li>" + vbCrLf
                End If

                If txt.Contains("ALLOW VACATION EXCEED=FALSE") Then
                    res += "<li> Based on Configuration Employee CANNOT exceed their vacation entitlement.</li>" + vbCrLf
                ElseIf txt.Contains("ALLOW HOURLY EXCEED=FALSE") Then
                    res += "<li> Based on Configuration Employee CANNOT exceed their hourly entitlement</li>" + vbCrLf
                ElseIf txt.Contains("ALLOW COMP EXCEED=FALSE") Then
                    res += "<li> Based on Configuration Employee CANNOT exceed their comp time.</li>" + vbCrLf
                ElseIf txt.Contains("ALLOW SICK EXCEED=FALSE") Then
                    res += "<li>Based on Configuration Employee CANNOT exceed their sick entitlement.</li>" + vbCrLf
                End If

                ' The user's exclusion choices come from the columns, not the summary, and an
                ' empty column is reported the same way as False.
                If VT_EXCLUDE_HOLIDAY.HasValue Then
                    If VT_EXCLUDE_HOLIDAY.Value Then
                        res += "<li> User decided to Exclude Holidays</li>" + vbCrLf
                    Else
                        res += "<li> User Decided NOT to Exclude Holidays</li>" + vbCrLf
                    End If
                Else
                    res += "<li> User Decided NOT to Exclude Holidays</li>" + vbCrLf
                End If

                If VT_EXCLUDE_WEEKEND.HasValue Then
                    If VT_EXCLUDE_WEEKEND.Value Then
                        res += "<li>User Decided to Exclude weekends</li>" + vbCrLf
                    Else
                        res += "<li> User Decided NOT to Exclude weekends</li>" + vbCrLf
                    End If
                Else
                    res += "<li>User Decided NOT to Exclude weekends</li>" + vbCrLf
                End If

                Return res
            Catch ex As Exception
                ' Any exception, most often from an empty summary, becomes a single list item
                ' carrying the exception message, so the caller still gets displayable text.
                Return "<li>Failed to translate the Rule: " & ex.Message & " <br>Rule string may be blank due to the fact that the request may have been made pre 4.1.</li>"
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Builds a link that calls the page's TraceRequest JavaScript function with RefeNo as a quoted
    ''' argument. VT_REQID 57 passes "57", and an empty VT_REQID passes "0". The value is an
    ''' integer, so it is inserted without escaping.
    ''' </summary>
    Public ReadOnly Property TraceRequeset() As String
        Get
            Return ("<a href='JavaScript:TraceRequest(""" & CStr(RefeNo) & """);'>Trace</a>")
        End Get
    End Property

    ''' <summary>
    ''' Maps the VT_APPROVED status to an icon image under CurrentPath/images. Empty, NEW and
    ''' SUBMITTED share the submitted icon, and any status not listed returns "", so no icon shows.
    ''' </summary>
    Public ReadOnly Property RequestStatus() As String
        Get
            Dim text As String = ""
            Dim isLATE As Boolean = False
            ' For a Nullable, IsNot Nothing tests HasValue, so an empty late flag counts as not
            ' late.
            If VT_ISLATE IsNot Nothing Then
                isLATE = VT_ISLATE.Value
            End If

            ' Select Case works on the trimmed, upper-cased text, so a stored " approved " matches
            ' APPROVED.
            Select Case SafeString(VT_APPROVED).Trim.ToUpper
                Case ""
                    text = "<img src='" & CurrentPath & "/images/submitted.png' alt='Submitted'/>"

                Case "NEW"
                    text = "<img src='" & CurrentPath & "/images/submitted.png' alt='Submitted'/>"

                Case "SUBMITTED"
                    text = "<img src='" & CurrentPath & "/images/submitted.png' alt='Submitted'/>"
                    ' Only SUBMITTED and RESUBMITTED consult the late flag, and this second
                    ' assignment replaces the normal icon; SUBMITTED with VT_ISLATE True shows
                    ' late.png.
                    If isLATE Then
                        text = "<img src='" & CurrentPath & "/images/late.png' alt='Submitted Late'/>"
                    End If

                Case "RESUBMITTED"
                    text = "<img src='" & CurrentPath & "/images/resubmitted.png' alt='Re-Submitted'/>"
                    If isLATE Then
                        text = "<img src='" & CurrentPath & "/images/later.png' alt='Re-Submitted Late'/>"
                    End If

                Case "APPROVED"
                    text = "<img src='" & CurrentPath & "/images/approved.ico' alt='Approved'/>"

                Case "APP/FWD"
                    text = "<img src='" & CurrentPath & "/images/appfwd.png' alt='Approve/Forward'/>"

                Case "REJECTED"
                    text = "<img src='" & CurrentPath & "/images/rejected.ico' alt='Rejected'/>"

            End Select

            Return text

        End Get
    End Property

    ''' <summary>
    ''' Returns a comment icon with a tooltip script when the employee or the supervisor left a
    ''' comment, and "" otherwise or on any exception. Each comment is HTML-encoded before its line
    ''' breaks become br tags, so characters such as &lt; in a comment display as text while the
    ''' inserted br tags stay markup.
    ''' </summary>
    Public ReadOnly Property AllComments() As String
        Get
            Dim HasComment As Boolean = False
            Dim Html As String
            Dim img As String
            Dim txt As String
            Dim sitePath As String
            Try

                sitePath = CurrentPath
                txt = ""
                If SafeString(VT_EMPCOMM) <> "" Then
                    txt = System.Web.HttpUtility.HtmlEncode(VT_EMPCOMM).Replace(vbCrLf, "<br>")
                    HasComment = True
                End If
                If SafeString(VT_SUPERCOMM) <> "" Then
                    ' A dashed separator goes between the two comments only when the employee part
                    ' is non-blank, so a supervisor-only comment is shown without it.
                    txt = txt & IIf(txt.Trim().Length > 0, "<br>----------------<br><br>", "") & System.Web.HttpUtility.HtmlEncode(VT_SUPERCOMM).Replace(vbCrLf, "<br>")
                    HasComment = True
                End If

                Dim qToolTip As String = ""
                If SafeString(txt).Length > 0 Then
                    ' The script selects the element whose id is "c" plus VT_ID, which must match
                    ' the id given to the img built next; with VT_ID 15 both use c15. The text is
                    ' JavaScript-string-encoded so quotes and backslashes in it are escaped inside
                    ' the double-quoted content literal.
                    qToolTip = "<script language=""javascript"" type=""text/javascript"">  jq142(document).ready(function() {  jq142('#" & "c" & VT_ID & "').qtip({  content: """ & System.Web.HttpUtility.JavaScriptStringEncode(txt.Replace(vbCrLf, " < br > ")) & _
                        """,  style: { classes: 'ui-tooltip-blue ui-tooltip-shadow', width: 250 } }); });</script>"
                End If
                ' The icon markup is built even when there is no comment; HasComment then discards
                ' it.
                img = "<img id='c" & VT_ID & "' src='" & sitePath & "/images/comment2.ico' />" & qToolTip

                Html = img
                If Not HasComment Then Html = ""
                Return Html
            Catch ex As Exception
            End Try
            Return ("")
        End Get
    End Property

    ''' <summary>
    ''' Calls the base constructor. Column fields start as Nothing, 0 or empty Nullables until LINQ
    ''' to SQL loads a row or a caller sets them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' These are the backing stores named in each Column attribute's Storage. LINQ to SQL writes
    ''' them directly when it loads a row, so no change events fire during loading.
    ''' </summary>
    Private _VT_COMPNO As String

    Private _VT_EMPNBR As System.Nullable(Of Integer)

    Private _VT_EMPNAME As String

    Private _VT_VACTIME As String

    Private _VT_FROM As System.Nullable(Of Date)

    Private _VT_TO As System.Nullable(Of Date)

    Private _VT_REASON_TABL As String

    Private _VT_REASON As String

    Private _VT_HRS As System.Nullable(Of Decimal)

    Private _VT_ID As Integer

    Private _VT_EMPCOMM As String

    Private _VT_VACOUTS As System.Nullable(Of Decimal)

    Private _VT_SUPER As System.Nullable(Of Integer)

    Private _VT_SUPERNAME As String

    Private _VT_APPROVED As String

    Private _VT_SUPERCOMM As String

    Private _VT_EMPEMAIL As String

    Private _VT_SUPEREMAIL As String

    Private _VT_LDATE As System.Nullable(Of Date)

    Private _VT_LTIME As String

    Private _VT_LUSER As String

    Private _VT_DELFLAG As System.Nullable(Of Boolean)

    Private _VT_DELDATE As System.Nullable(Of Date)

    Private _VT_DELUSER As String

    Private _VT_REQDATE As System.Nullable(Of Date)

    Private _VT_PROCDATE As System.Nullable(Of Date)

    Private _VT_PAYROLL_ID As String

    Private _VT_GLNO As String

    Private _VT_USERID As String

    Private _VT_INCID As System.Nullable(Of Boolean)

    Private _VT_SHIFT As String

    Private _VT_CHRGCODE As String

    Private _VT_ADD_REQSTATUS As String

    Private _VT_ADD_COMM As String

    Private _VT_BANKHRS_EXP As System.Nullable(Of Date)

    Private _VT_EXCLUDE_HOLIDAY As System.Nullable(Of Boolean)

    Private _VT_EXCLUDE_WEEKEND As System.Nullable(Of Boolean)

    Private _VT_ISCANCELED As System.Nullable(Of Boolean)

    Private _VT_ISWRKLOGGED As System.Nullable(Of Boolean)

    Private _VT_RULESUMMARY As String

    Private _VT_FTIME As String

    Private _VT_TTIME As String

    Private _VT_REQID As System.Nullable(Of Integer)

    Private _VT_ISSCHEDULEREQ As System.Nullable(Of Boolean)

    Private _VT_TOTHRS As System.Nullable(Of Decimal)

    Private _VT_DAYSTOTAL As System.Nullable(Of Integer)

    Private _VT_REQTRACKING As String

    Private _VT_ISLATE As System.Nullable(Of Boolean)

    Private _VT_PARREQID As System.Nullable(Of Integer)

    Private _ar As String

    ''' <summary>
    ''' Per-entity copy of the session context, filled by LocalContext.
    ''' </summary>
    Private _ctx As INFOHRDBDataContext

    ''' <summary>
    ''' Scratch value for RefeNo, recomputed on every read.
    ''' </summary>
    Private _refno As Integer

    ''' <summary>
    ''' Raised before a column property changes, always with the shared empty-name args.
    ''' </summary>
    Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raised after a column property changes, with that property's name.
    ''' </summary>
    Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Every column setter follows this pattern: it does nothing when the value is unchanged;
    ''' otherwise it raises PropertyChanging, stores the new value and raises PropertyChanged with
    ''' the column's name. A tracking LINQ to SQL context uses the PropertyChanging notice to mark
    ''' the entity as modified, so assigning the same value does not mark the row dirty. VarChar(3)
    ''' is the database width, and the setter does not enforce it.
    ''' </summary>
    <Column(Storage:="_VT_COMPNO", DbType:="VarChar(3)")> _
    Public Property VT_COMPNO() As String

        Get
            Return Me._VT_COMPNO
        End Get

        Set(ByVal value As String)
            ' String.Equals here is ordinal and case-sensitive and treats two Nothing values as
            ' equal. Changing only the letter case, or going from Nothing to "", therefore counts
            ' as a change.
            If (String.Equals(Me._VT_COMPNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_COMPNO = value
                Me.SendPropertyChanged("VT_COMPNO")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_EMPNBR", DbType:="Int")> _
    Public Property VT_EMPNBR() As System.Nullable(Of Integer)

        Get
            Return Me._VT_EMPNBR
        End Get

        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals treats two empty values as equal and otherwise compares the
            ' underlying values, so setting Nothing on an empty column raises no events.
            If (Me._VT_EMPNBR.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_EMPNBR = value
                Me.SendPropertyChanged("VT_EMPNBR")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_EMPNAME", DbType:="VarChar(40)")> _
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
    ''' One-character column in the database; the setter itself accepts longer strings.
    ''' </summary>
    <Column(Storage:="_VT_VACTIME", DbType:="VarChar(1)")> _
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

    ''' <summary>
    ''' VT_FROM feeds FromDate and FutureDated.
    ''' </summary>
    <Column(Storage:="_VT_FROM", DbType:="DateTime")> _
    Public Property VT_FROM() As System.Nullable(Of Date)

        Get
            Return Me._VT_FROM
        End Get

        Set(ByVal value As System.Nullable(Of Date))
            If (Me._VT_FROM.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_FROM = value
                Me.SendPropertyChanged("VT_FROM")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_TO", DbType:="DateTime")> _
    Public Property VT_TO() As System.Nullable(Of Date)

        Get
            Return Me._VT_TO
        End Get

        Set(ByVal value As System.Nullable(Of Date))
            If (Me._VT_TO.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_TO = value
                Me.SendPropertyChanged("VT_TO")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_REASON_TABL", DbType:="VarChar(4)")> _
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

    ''' <summary>
    ''' VT_REASON is the code that REASON_DESC resolves to text.
    ''' </summary>
    <Column(Storage:="_VT_REASON", DbType:="VarChar(10)")> _
    Public Property VT_REASON() As String

        Get
            Return Me._VT_REASON
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._VT_REASON, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_REASON = value
                Me.SendPropertyChanged("VT_REASON")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored with four decimal places; Hours shows it with two.
    ''' </summary>
    <Column(Storage:="_VT_HRS", DbType:="Decimal(18,4)")> _
    Public Property VT_HRS() As System.Nullable(Of Decimal)

        Get
            Return Me._VT_HRS
        End Get

        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._VT_HRS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_HRS = value
                Me.SendPropertyChanged("VT_HRS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Identity primary key: the database generates it, and AutoSync OnInsert copies the new value
    ''' back into _VT_ID after an insert, so it is 0 on a new object until then. AllComments uses it
    ''' for the tooltip element id.
    ''' </summary>
    <Column(Storage:="_VT_ID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property VT_ID() As Integer

        Get
            Return Me._VT_ID
        End Get

        Set(ByVal value As Integer)
            ' Plain Integer comparison is used here because this column is not nullable.
            If ((Me._VT_ID = value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_ID = value
                Me.SendPropertyChanged("VT_ID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Employee comment, shown first by AllComments.
    ''' </summary>
    <Column(Storage:="_VT_EMPCOMM", DbType:="VarChar(2000)")> _
    Public Property VT_EMPCOMM() As String

        Get
            Return Me._VT_EMPCOMM
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._VT_EMPCOMM, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_EMPCOMM = value
                Me.SendPropertyChanged("VT_EMPCOMM")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_VACOUTS", DbType:="Decimal(18,4)")> _
    Public Property VT_VACOUTS() As System.Nullable(Of Decimal)

        Get
            Return Me._VT_VACOUTS
        End Get

        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._VT_VACOUTS.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_VACOUTS = value
                Me.SendPropertyChanged("VT_VACOUTS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Supervisor employee number, which the Supervisor property resolves to a name.
    ''' </summary>
    <Column(Storage:="_VT_SUPER", DbType:="Int")> _
    Public Property VT_SUPER() As System.Nullable(Of Integer)

        Get
            Return Me._VT_SUPER
        End Get

        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._VT_SUPER.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_SUPER = value
                Me.SendPropertyChanged("VT_SUPER")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_SUPERNAME", DbType:="VarChar(40)")> _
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
    ''' Status text that RequestStatus matches after trimming and upper-casing.
    ''' </summary>
    <Column(Storage:="_VT_APPROVED", DbType:="VarChar(15)")> _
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
    ''' Supervisor comment, appended after the employee comment in AllComments.
    ''' </summary>
    <Column(Storage:="_VT_SUPERCOMM", DbType:="VarChar(2000)")> _
    Public Property VT_SUPERCOMM() As String

        Get
            Return Me._VT_SUPERCOMM
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._VT_SUPERCOMM, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_SUPERCOMM = value
                Me.SendPropertyChanged("VT_SUPERCOMM")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_EMPEMAIL", DbType:="VarChar(50)")> _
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

    <Column(Storage:="_VT_SUPEREMAIL", DbType:="VarChar(50)")> _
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

    <Column(Storage:="_VT_LDATE", DbType:="DateTime")> _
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

    <Column(Storage:="_VT_LTIME", DbType:="VarChar(8)")> _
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

    <Column(Storage:="_VT_LUSER", DbType:="VarChar(25)")> _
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

    <Column(Storage:="_VT_DELFLAG", DbType:="Bit")> _
    Public Property VT_DELFLAG() As System.Nullable(Of Boolean)

        Get
            Return Me._VT_DELFLAG
        End Get

        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._VT_DELFLAG.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_DELFLAG = value
                Me.SendPropertyChanged("VT_DELFLAG")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_DELDATE", DbType:="DateTime")> _
    Public Property VT_DELDATE() As System.Nullable(Of Date)

        Get
            Return Me._VT_DELDATE
        End Get

        Set(ByVal value As System.Nullable(Of Date))
            If (Me._VT_DELDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_DELDATE = value
                Me.SendPropertyChanged("VT_DELDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_DELUSER", DbType:="VarChar(25)")> _
    Public Property VT_DELUSER() As String

        Get
            Return Me._VT_DELUSER
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._VT_DELUSER, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_DELUSER = value
                Me.SendPropertyChanged("VT_DELUSER")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_REQDATE", DbType:="DateTime")> _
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

    <Column(Storage:="_VT_PROCDATE", DbType:="DateTime")> _
    Public Property VT_PROCDATE() As System.Nullable(Of Date)

        Get
            Return Me._VT_PROCDATE
        End Get

        Set(ByVal value As System.Nullable(Of Date))
            If (Me._VT_PROCDATE.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_PROCDATE = value
                Me.SendPropertyChanged("VT_PROCDATE")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_PAYROLL_ID", DbType:="VarChar(15)")> _
    Public Property VT_PAYROLL_ID() As String

        Get
            Return Me._VT_PAYROLL_ID
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._VT_PAYROLL_ID, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_PAYROLL_ID = value
                Me.SendPropertyChanged("VT_PAYROLL_ID")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_GLNO", DbType:="VarChar(25)")> _
    Public Property VT_GLNO() As String

        Get
            Return Me._VT_GLNO
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._VT_GLNO, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_GLNO = value
                Me.SendPropertyChanged("VT_GLNO")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_USERID", DbType:="VarChar(25)")> _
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

    <Column(Storage:="_VT_INCID", DbType:="Bit")> _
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

    <Column(Storage:="_VT_SHIFT", DbType:="VarChar(4)")> _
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

    <Column(Storage:="_VT_CHRGCODE", DbType:="VarChar(15)")> _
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

    <Column(Storage:="_VT_ADD_REQSTATUS", DbType:="VarChar(50)")> _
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

    <Column(Storage:="_VT_ADD_COMM", DbType:="VarChar(2000)")> _
    Public Property VT_ADD_COMM() As String

        Get
            Return Me._VT_ADD_COMM
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._VT_ADD_COMM, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_ADD_COMM = value
                Me.SendPropertyChanged("VT_ADD_COMM")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_BANKHRS_EXP", DbType:="DateTime")> _
    Public Property VT_BANKHRS_EXP() As System.Nullable(Of Date)

        Get
            Return Me._VT_BANKHRS_EXP
        End Get

        Set(ByVal value As System.Nullable(Of Date))
            If (Me._VT_BANKHRS_EXP.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_BANKHRS_EXP = value
                Me.SendPropertyChanged("VT_BANKHRS_EXP")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read by IsHolidayExcluded, HolidayExcluded and RuleDescription. Nothing is shown as "" by
    ''' the Yes/No property and treated as False elsewhere.
    ''' </summary>
    <Column(Storage:="_VT_EXCLUDE_HOLIDAY", DbType:="Bit")> _
    Public Property VT_EXCLUDE_HOLIDAY() As System.Nullable(Of Boolean)

        Get
            Return Me._VT_EXCLUDE_HOLIDAY
        End Get

        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._VT_EXCLUDE_HOLIDAY.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_EXCLUDE_HOLIDAY = value
                Me.SendPropertyChanged("VT_EXCLUDE_HOLIDAY")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Weekend flag, read the same way as the holiday flag above.
    ''' </summary>
    <Column(Storage:="_VT_EXCLUDE_WEEKEND", DbType:="Bit")> _
    Public Property VT_EXCLUDE_WEEKEND() As System.Nullable(Of Boolean)

        Get
            Return Me._VT_EXCLUDE_WEEKEND
        End Get

        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._VT_EXCLUDE_WEEKEND.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_EXCLUDE_WEEKEND = value
                Me.SendPropertyChanged("VT_EXCLUDE_WEEKEND")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_ISCANCELED", DbType:="Bit")> _
    Public Property VT_ISCANCELED() As System.Nullable(Of Boolean)

        Get
            Return Me._VT_ISCANCELED
        End Get

        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._VT_ISCANCELED.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_ISCANCELED = value
                Me.SendPropertyChanged("VT_ISCANCELED")
            End If
        End Set
    End Property

    <Column(Storage:="_VT_ISWRKLOGGED", DbType:="Bit")> _
    Public Property VT_ISWRKLOGGED() As System.Nullable(Of Boolean)

        Get
            Return Me._VT_ISWRKLOGGED
        End Get

        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._VT_ISWRKLOGGED.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_ISWRKLOGGED = value
                Me.SendPropertyChanged("VT_ISWRKLOGGED")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Free-text rule summary that IsScheduleRequest, IsOverride and RuleDescription parse through
    ''' upper-case substring matches. Tokens written here must keep the exact spellings those
    ''' properties search for.
    ''' </summary>
    <Column(Storage:="_VT_RULESUMMARY", DbType:="VarChar(2000)")> _
    Public Property VT_RULESUMMARY() As String

        Get
            Return Me._VT_RULESUMMARY
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._VT_RULESUMMARY, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_RULESUMMARY = value
                Me.SendPropertyChanged("VT_RULESUMMARY")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Times kept as text of up to eight characters, separate from the DateTime columns VT_FROM and
    ''' VT_TO.
    ''' </summary>
    <Column(Storage:="_VT_FTIME", DbType:="VarChar(8)")> _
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

    <Column(Storage:="_VT_TTIME", DbType:="VarChar(8)")> _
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
    ''' VT_REQID is exposed as RefeNo and passed to the trace link.
    ''' </summary>
    <Column(Storage:="_VT_REQID", DbType:="Int")> _
    Public Property VT_REQID() As System.Nullable(Of Integer)

        Get
            Return Me._VT_REQID
        End Get

        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._VT_REQID.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_REQID = value
                Me.SendPropertyChanged("VT_REQID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored schedule flag read by HasScheduleMoble.
    ''' </summary>
    <Column(Storage:="_VT_ISSCHEDULEREQ", DbType:="Bit")> _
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
    ''' Total hours read by TotalHours; an empty value is shown as "0.00".
    ''' </summary>
    <Column(Storage:="_VT_TOTHRS", DbType:="Decimal(18,4)")> _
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

    <Column(Storage:="_VT_DAYSTOTAL", DbType:="Int")> _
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
    ''' This is the only NVarChar column in the mapping, so it can keep Unicode text that the
    ''' VarChar columns may not.
    ''' </summary>
    <Column(Storage:="_VT_REQTRACKING", DbType:="NVarChar(4000)")> _
    Public Property VT_REQTRACKING() As String

        Get
            Return Me._VT_REQTRACKING
        End Get

        Set(ByVal value As String)
            If (String.Equals(Me._VT_REQTRACKING, value) = False) Then
                Me.SendPropertyChanging()
                Me._VT_REQTRACKING = value
                Me.SendPropertyChanged("VT_REQTRACKING")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Late flag that switches RequestStatus to the late icons for SUBMITTED and RESUBMITTED.
    ''' </summary>
    <Column(Storage:="_VT_ISLATE", DbType:="Bit")> _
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

    <Column(Storage:="_VT_PARREQID", DbType:="Int")> _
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
    ''' Raises PropertyChanging with the shared empty-name args; it is Overridable so a derived
    ''' class can add work before each change. Setters call it before assigning the field, so
    ''' handlers still see the old value.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Raises PropertyChanged with a new args object naming the changed property. Setters call it
    ''' after the store, so handlers read the new value. The name passed must match the property
    ''' name for bound controls to refresh the right field.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Me.PropertyChangedEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If

    End Sub

End Class
