''' <summary>
''' Runs LINQ to SQL and DBUtility against the database named by ConnectionString, with each test
''' using its own employee numbers from 2001 to 2005. The first test inserts, reads, updates and
''' deletes one employee across three separate contexts. Each step therefore reads back what the
''' previous one submitted rather than a tracked object, and GetEMPName then yields "BELL, ANNE".
''' The other tests call the mapped functions and procedures. GetNextApplicantNumber yields 500 and
''' then 501 from the inserted HRPARCO row. Archiving for 2019 moves only the APPROVED timesheet.
''' GetSafeDenominator turns " 0 " into "1".
''' </summary>
Public Class DataContextTests

    <Fact>
    Public Sub AnEmployeeIsInsertedReadUpdatedAndDeletedThroughLinqToSql()
        Using ctx As New INFOHRDBDataContext(ConnectionString)
            ctx.HREMPs.InsertOnSubmit(New HREMP With {.ED_COMPNO = "001", .ED_EMPNBR = 2001, .ED_FNAME = "ANNA", .ED_SURNAME = "BELL", .ED_DHRS = 7.5D})
            ctx.SubmitChanges()
        End Using
        Using ctx As New INFOHRDBDataContext(ConnectionString)
            Dim emp As HREMP = (From e In ctx.HREMPs Where e.ED_EMPNBR = 2001).Single()
            Assert.Equal("BELL", emp.ED_SURNAME)
            Assert.Equal("ANNA", ctx.ExecuteQuery(Of HREMP)("SELECT * FROM HREMP WHERE ED_EMPNBR = {0} AND ED_SURNAME = {1}", 2001, "BELL").Single().ED_FNAME)
            emp.ED_FNAME = "ANNE"
            ctx.SubmitChanges()
        End Using
        Using ctx As New INFOHRDBDataContext(ConnectionString)
            Dim emp As HREMP = ctx.HREMPs.Single(Function(e) e.ED_EMPNBR = 2001)
            Assert.Equal("ANNE", emp.ED_FNAME)
            Assert.Equal("BELL, ANNE", ctx.GetEMPName(2001))
            Assert.Equal(7.5D, ctx.GetEMPDailyHrs(2001).Value)
            ctx.HREMPs.DeleteOnSubmit(emp)
            ctx.SubmitChanges()
            Assert.False(ctx.HREMPs.Any(Function(e) e.ED_EMPNBR = 2001))
        End Using
    End Sub

    <Fact>
    Public Sub DBUtilityRunsTheProjectsTSql()
        Dim db As New DBUtility(ConnectionString)
        Using ctx As New INFOHRDBDataContext(ConnectionString)
            ctx.ExecuteCommand("INSERT INTO HREMP (ED_EMPNBR, ED_FNAME, ED_SURNAME, ED_SMOKER, ED_WITHSPOUSE) VALUES ({0}, {1}, {2}, {3}, {3})", 2002, "carl", "DUNN", False)
        End Using
        Assert.Equal("DUNN, Carl", db.ExecuteScalar("SELECT TOP 1 ED_SURNAME + ', ' + dbo.InitCap(ISNULL(ED_FNAME, '')) FROM HREMP WHERE ED_EMPNBR = 2002"))
        Dim t As DataTable = db.ExecuteReader("SELECT TOP (1) ED_EMPNBR 'Number', ISNULL(ED_PROV, 'none') AS 'Middle' FROM HREMP WHERE ED_EMPNBR = 2002")
        Assert.Equal(2002, t.Rows(0)("Number"))
        Assert.Equal("none", t.Rows(0)("Middle"))
    End Sub

    <Fact>
    Public Sub StoredProceduresReturnTheirValues()
        Using ctx As New INFOHRDBDataContext(ConnectionString)
            ctx.ExecuteCommand("INSERT INTO HR_VACTIMEOFF_REQ (VT_EMPNBR, VT_REQID) VALUES ({0}, {1})", 2003, 41)
            Assert.True(ctx.GetNextRequestID() > 41)

            ctx.ExecuteCommand("INSERT INTO HRPARCO (PC_NEXT_AVAILABLE_NBR, PC_ENTOUT, PC_ENTOUTS, PC_MULTI, PC_SYSTEM_EMPLOYEE) VALUES ({0}, {1}, {1}, {2}, {2})", 500, "H", False)
            Assert.Equal(500, ctx.GetNextApplicantNumber())
            Assert.Equal(501, ctx.GetNextApplicantNumber())

            ctx.ExecuteCommand("INSERT INTO HREMP (ED_EMPNBR, ED_DEPTNO, ED_SMOKER, ED_WITHSPOUSE) VALUES ({0}, {1}, {2}, {2})", 2004, "D2004", False)
            Dim list As String = Nothing
            Assert.Equal(1, ctx.spHR_getEmplistBasedOnDS("00000000001", "dbtester", "ED_DEPTNO = 'D2004'", list))
            Assert.Equal("2004", list.Trim(","c))
        End Using
    End Sub

    <Fact>
    Public Sub ArchivingMovesOnlyTheChosenTimesheets()
        Using ctx As New INFOHRDBDataContext(ConnectionString)
            ctx.HR_TIMESHEETs.InsertAllOnSubmit({
                New HR_TIMESHEET With {.AD_EMPNBR = 2005, .AD_DOA = New Date(2019, 3, 4), .AD_APPROVED = "APPROVED"},
                New HR_TIMESHEET With {.AD_EMPNBR = 2005, .AD_DOA = New Date(2019, 3, 5), .AD_APPROVED = "SUBMITTED"}})
            ctx.SubmitChanges()
            Dim moved As Integer? = Nothing
            Assert.Equal(0, ctx.sp_ArchiveTimesheetData(2019, "", "", 0, 0, 0, 1, 0, 0, moved))
            Assert.Equal(1, moved)
            Assert.Equal("SUBMITTED", ctx.HR_TIMESHEETs.Single(Function(t) t.AD_EMPNBR = 2005).AD_APPROVED)
            Assert.Equal(New Date(2019, 3, 4), ctx.HR_TIMESHEET_ARCHIVEs.Single(Function(t) t.AD_EMPNBR = 2005).AD_DOA)
        End Using
    End Sub

    <Fact>
    Public Sub TheMappedFunctionsAnswer()
        Using ctx As New INFOHRDBDataContext(ConnectionString)
            ctx.ExecuteCommand("INSERT INTO HRTABL (TB_NAME, TB_KEY, TB_DESC, TB_INDICATOR, TB_SEN, TB_ABSENCE) VALUES ({0}, {1}, {2}, {3}, {3}, {4})", "ADRE", "SICK2006", "Sick day", False, True)
            Assert.True(ctx.IsAbscentType("SICK2006"))
            Assert.Equal("Sick day", ctx.GetCodeDesc("SICK2006", "ADRE"))
            Assert.Equal("1", ctx.GetSafeDenominator(" 0 "))
            Assert.Equal("12", ctx.GetSafeDenominator(" 12 "))
            Assert.Equal("", ctx.GetString(Nothing))
            Assert.Equal({"a", "b", "c"}, ctx.fn_Split("a,b,c", ",").OrderBy(Function(p) p.Idx).Select(Function(p) p.Value).ToArray())
        End Using
    End Sub

End Class
