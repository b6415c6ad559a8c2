-- Stored procedures INFOHRDBDataContext maps (other than the dashboard's spHR_get... ones).
-- Parameter names are the designer's ParameterAttribute Name, else the method's parameter name,
-- since LINQ to SQL passes them by name.

-- The next request number (VT_REQID) as the return value: one past the highest number in use in
-- the requests, their archive and their work copies. RequestRepository calls it under a lock
-- and stores the number on the new request.
CREATE PROCEDURE dbo.GetNextRequestID
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @id int
    DECLARE @other int
    SELECT @id = MAX(VT_REQID) FROM dbo.HR_VACTIMEOFF_REQ
    SET @id = ISNULL(@id, 0)
    SELECT @other = MAX(VT_REQID) FROM dbo.HR_VACTIMEOFF_REQ_ARCHIVE
    IF @other > @id
        SET @id = @other
    SELECT @other = MAX(VT_REQID) FROM dbo.HR_VACTIMEOFF_REQ_WRK
    IF @other > @id
        SET @id = @other
    RETURN @id + 1
END
GO

-- The next applicant number as the return value: the company's next available number
-- (HRPARCO.PC_NEXT_AVAILABLE_NBR of its first row, 1 when unset), which moves on by one.
-- Returns 0 when HRPARCO has no row.
CREATE PROCEDURE dbo.GetNextApplicantNumber
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @pcid int
    DECLARE @nbr int
    SELECT @pcid = MIN(PC_ID) FROM dbo.HRPARCO
    IF @pcid IS NULL
        RETURN 0
    SELECT @nbr = PC_NEXT_AVAILABLE_NBR FROM dbo.HRPARCO WHERE PC_ID = @pcid
    IF @nbr IS NULL
        SET @nbr = 1
    UPDATE dbo.HRPARCO SET PC_NEXT_AVAILABLE_NBR = @nbr + 1 WHERE PC_ID = @pcid
    RETURN @nbr
END
GO

-- Moves timesheet rows from HR_TIMESHEET to HR_TIMESHEET_ARCHIVE (where they get a new
-- AD_ATT_ID). A row moves when its date (AD_DOA) is in year @Tyear (0 or NULL: any year), not
-- before @Dfrom and not after @Dto (dates as text; empty or NULL: no bound), and its status
-- (AD_APPROVED) is one whose flag is non-zero: @Saved (NULL, '' or 'SAVED'), @Submitted
-- ('SUBMITTED'), @Resubmitted ('RESUBMITTED'), @Approved ('APPROVED'), @AppFwd ('APP/FWD'),
-- @Rejected ('REJECTED'). @status gets the number of rows moved; the return value is 0.
CREATE PROCEDURE dbo.sp_ArchiveTimesheetData
    @Tyear int,
    @Dfrom varchar(10),
    @Dto varchar(10),
    @Saved int,
    @Submitted int,
    @Resubmitted int,
    @Approved int,
    @AppFwd int,
    @Rejected int,
    @status int OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @year int
    DECLARE @from datetime
    DECLARE @to datetime
    DECLARE @count int
    SET @year = ISNULL(@Tyear, 0)
    IF LTRIM(RTRIM(ISNULL(@Dfrom, ''))) <> ''
        SET @from = CAST(@Dfrom AS datetime)
    IF LTRIM(RTRIM(ISNULL(@Dto, ''))) <> ''
        SET @to = CAST(@Dto AS datetime)

    BEGIN TRANSACTION

    SELECT @count = COUNT(*)
    FROM dbo.HR_TIMESHEET
    WHERE (@year = 0 OR YEAR(AD_DOA) = @year)
      AND (@from IS NULL OR AD_DOA >= @from)
      AND (@to IS NULL OR AD_DOA <= @to)
      AND ((ISNULL(@Saved, 0) <> 0 AND (AD_APPROVED IS NULL OR AD_APPROVED IN ('', 'SAVED')))
        OR (ISNULL(@Submitted, 0) <> 0 AND AD_APPROVED = 'SUBMITTED')
        OR (ISNULL(@Resubmitted, 0) <> 0 AND AD_APPROVED = 'RESUBMITTED')
        OR (ISNULL(@Approved, 0) <> 0 AND AD_APPROVED = 'APPROVED')
        OR (ISNULL(@AppFwd, 0) <> 0 AND AD_APPROVED = 'APP/FWD')
        OR (ISNULL(@Rejected, 0) <> 0 AND AD_APPROVED = 'REJECTED'))

    INSERT INTO dbo.HR_TIMESHEET_ARCHIVE (
        AD_COMPNO, AD_EMPNBR, AD_DOA, AD_REASON_TABL, AD_REASON, AD_HRS, AD_COMM, AD_CHRGCODE,
        AD_SHIFT, AD_SUPER, AD_INCID, AD_SEN, AD_JOB, AD_SALARY, AD_SALCD, AD_DHRS, AD_WHRS,
        AD_ORG_TABL, AD_ORG, AD_INDICATOR, AD_WCBNBR, AD_FMLA, AD_LDATE, AD_LTIME, AD_LUSER,
        AD_EMELEA, AD_POINT, AD_UPLOAD, AD_CALCHRS, AD_DISCIPLINE_TABL, AD_DISCIPLINE, AD_HRS_REQ,
        AD_APPROVED, AD_PAYROLL_ID, AD_GLNO, AD_PPNBR, AD_FNAME, AD_SURNAME, AD_PPSTART, AD_PPEND,
        AD_PROJECT_CODE, AD_MACHINE_NUM, AD_MACHINE_HRS, AD_MACHINE_RATE, AD_GENERIC_COMMENTS,
        AD_USERID, AD_TP, AD_REPEAT, AD_BANKHRS_EXP, AD_CONSUMED, AD_PUNCHIN, AD_PUNCHOUT,
        AD_REGION_TABL, AD_REGION)
    SELECT
        AD_COMPNO, AD_EMPNBR, AD_DOA, AD_REASON_TABL, AD_REASON, AD_HRS, AD_COMM, AD_CHRGCODE,
        AD_SHIFT, AD_SUPER, AD_INCID, AD_SEN, AD_JOB, AD_SALARY, AD_SALCD, AD_DHRS, AD_WHRS,
        AD_ORG_TABL, AD_ORG, AD_INDICATOR, AD_WCBNBR, AD_FMLA, AD_LDATE, AD_LTIME, AD_LUSER,
        AD_EMELEA, AD_POINT, AD_UPLOAD, AD_CALCHRS, AD_DISCIPLINE_TABL, AD_DISCIPLINE, AD_HRS_REQ,
        AD_APPROVED, AD_PAYROLL_ID, AD_GLNO, AD_PPNBR, AD_FNAME, AD_SURNAME, AD_PPSTART, AD_PPEND,
        AD_PROJECT_CODE, AD_MACHINE_NUM, AD_MACHINE_HRS, AD_MACHINE_RATE, AD_GENERIC_COMMENTS,
        AD_USERID, AD_TP, AD_REPEAT, AD_BANKHRS_EXP, AD_CONSUMED, AD_PUNCHIN, AD_PUNCHOUT,
        AD_REGION_TABL, AD_REGION
    FROM dbo.HR_TIMESHEET
    WHERE (@year = 0 OR YEAR(AD_DOA) = @year)
      AND (@from IS NULL OR AD_DOA >= @from)
      AND (@to IS NULL OR AD_DOA <= @to)
      AND ((ISNULL(@Saved, 0) <> 0 AND (AD_APPROVED IS NULL OR AD_APPROVED IN ('', 'SAVED')))
        OR (ISNULL(@Submitted, 0) <> 0 AND AD_APPROVED = 'SUBMITTED')
        OR (ISNULL(@Resubmitted, 0) <> 0 AND AD_APPROVED = 'RESUBMITTED')
        OR (ISNULL(@Approved, 0) <> 0 AND AD_APPROVED = 'APPROVED')
        OR (ISNULL(@AppFwd, 0) <> 0 AND AD_APPROVED = 'APP/FWD')
        OR (ISNULL(@Rejected, 0) <> 0 AND AD_APPROVED = 'REJECTED'))
    ORDER BY AD_ATT_ID

    DELETE FROM dbo.HR_TIMESHEET
    WHERE (@year = 0 OR YEAR(AD_DOA) = @year)
      AND (@from IS NULL OR AD_DOA >= @from)
      AND (@to IS NULL OR AD_DOA <= @to)
      AND ((ISNULL(@Saved, 0) <> 0 AND (AD_APPROVED IS NULL OR AD_APPROVED IN ('', 'SAVED')))
        OR (ISNULL(@Submitted, 0) <> 0 AND AD_APPROVED = 'SUBMITTED')
        OR (ISNULL(@Resubmitted, 0) <> 0 AND AD_APPROVED = 'RESUBMITTED')
        OR (ISNULL(@Approved, 0) <> 0 AND AD_APPROVED = 'APPROVED')
        OR (ISNULL(@AppFwd, 0) <> 0 AND AD_APPROVED = 'APP/FWD')
        OR (ISNULL(@Rejected, 0) <> 0 AND AD_APPROVED = 'REJECTED'))

    COMMIT TRANSACTION

    SET @status = @count
    RETURN 0
END
GO

-- Fills HR_DASHEMPLIST_WRK, under TT_WRKEMP = @UserID, with the employees (HREMP rows) that
-- the department-security filter @deptsec lets the user see: a WHERE fragment on HREMP such as
-- "ED_DEPTNO IN ('A','B')"; empty or NULL means every employee. The user's earlier rows are
-- replaced. @emplist gets their numbers in ascending order, comma-separated, as many as fit in
-- its 1000 characters; the return value is how many employees there are.
CREATE PROCEDURE dbo.spHR_getEmplistBasedOnDS
    @Serial varchar(11),
    @UserID varchar(25),
    @deptsec varchar(4000),
    @emplist varchar(1000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @wrkemp varchar(25)
    DECLARE @sql nvarchar(4000)
    DECLARE @empnbr int
    DECLARE @item varchar(12)
    DECLARE @count int
    SET @wrkemp = ISNULL(@UserID, '')

    DELETE FROM dbo.HR_DASHEMPLIST_WRK WHERE TT_WRKEMP = @wrkemp

    SET @sql = N'INSERT INTO dbo.HR_DASHEMPLIST_WRK (TT_COMPNO, TT_EMPNBR, TT_FNAME, TT_SURNAME, TT_DOH, TT_WRKEMP) '
        + N'SELECT ED_COMPNO, ED_EMPNBR, ED_FNAME, ED_SURNAME, ED_DOH, @wrk FROM dbo.HREMP'
    IF LTRIM(RTRIM(ISNULL(@deptsec, ''))) <> ''
        SET @sql = @sql + N' WHERE ' + @deptsec
    EXEC sp_executesql @sql, N'@wrk varchar(25)', @wrk = @wrkemp

    SET @emplist = ''
    SET @count = 0
    SELECT @empnbr = MIN(TT_EMPNBR) FROM dbo.HR_DASHEMPLIST_WRK WHERE TT_WRKEMP = @wrkemp
    WHILE @empnbr IS NOT NULL
    BEGIN
        SET @count = @count + 1
        SET @item = CAST(@empnbr AS varchar(12))
        IF @emplist = ''
            SET @emplist = @item
        ELSE IF LEN(@emplist) + 1 + LEN(@item) <= 1000
            SET @emplist = @emplist + ',' + @item
        SELECT @empnbr = MIN(TT_EMPNBR) FROM dbo.HR_DASHEMPLIST_WRK
        WHERE TT_WRKEMP = @wrkemp AND TT_EMPNBR > @empnbr
    END
    RETURN @count
END
GO

-- The request counters of an employee and of a supervisor, and the requests behind one of them.
--
-- @Result gets the 17 counters as "count|NAME~" pieces, in this order (RequestRepository splits
-- it on '~' and '|'). E... counters count the requests of employee @Empnbr; S... counters the
-- requests submitted to supervisor @Super or to @superEmail. VAC counters count vacation
-- requests (VT_REASON 'VAC'), TIME counters the other requests. Deleted requests (VT_DELFLAG 1)
-- count only in EDEL_CTR; the others count by VT_APPROVED:
--   ...APPR_CTR   'APPROVED'
--   ...REJR_CTR   'REJECTED'
--   ...R_CTR      neither (unprocessed)
--   ...SUBMR_CTR  'SUBMITTED' or 'RESUBMITTED'
--   EDEL_CTR      the employee's deleted requests, of both kinds
-- With a department-security filter @deptsec (see spHR_getEmplistBasedOnDS) only the requests of
-- the employees it lets @UserID see count.
--
-- The result set is the requests (HR_VACTIMEOFF_REQ rows) that counter @action counts, latest
-- first; none for any other @action. @Serial and @IsDaily are accepted and not used.
CREATE PROCEDURE dbo.spHR_GetEmpSuperReqCounts
    @Serial varchar(11),
    @UserID varchar(25),
    @Empnbr int,
    @deptsec varchar(4000),
    @IsDaily bit,
    @Super int,
    @superEmail varchar(80),
    @action varchar(100),
    @Result varchar(2000) OUTPUT
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @useds int
    DECLARE @emplist varchar(1000)
    DECLARE @wrkemp varchar(25)
    DECLARE @who varchar(1)
    DECLARE @kind varchar(4)
    DECLARE @stat varchar(5)
    DECLARE @EVACAPPR int
    DECLARE @ETIMEAPPR int
    DECLARE @EVACREJR int
    DECLARE @ETIMEREJR int
    DECLARE @EVACR int
    DECLARE @ETIMER int
    DECLARE @EDEL int
    DECLARE @SVACR int
    DECLARE @STIMER int
    DECLARE @SVACAPPR int
    DECLARE @STIMEAPPR int
    DECLARE @SVACREJR int
    DECLARE @STIMEREJR int
    DECLARE @EVACSUBMR int
    DECLARE @ETIMESUBMR int
    DECLARE @SVACSUBMR int
    DECLARE @STIMESUBMR int

    SET @useds = 0
    SET @wrkemp = ISNULL(@UserID, '')
    IF LTRIM(RTRIM(ISNULL(@deptsec, ''))) <> ''
    BEGIN
        EXEC dbo.spHR_getEmplistBasedOnDS @Serial, @UserID, @deptsec, @emplist OUTPUT
        SET @useds = 1
    END

    SELECT
        @EVACAPPR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND VT_REASON = 'VAC'
            AND VT_APPROVED = 'APPROVED' THEN 1 ELSE 0 END),
        @ETIMEAPPR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND ISNULL(VT_REASON, '') <> 'VAC'
            AND VT_APPROVED = 'APPROVED' THEN 1 ELSE 0 END),
        @EVACREJR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND VT_REASON = 'VAC'
            AND VT_APPROVED = 'REJECTED' THEN 1 ELSE 0 END),
        @ETIMEREJR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND ISNULL(VT_REASON, '') <> 'VAC'
            AND VT_APPROVED = 'REJECTED' THEN 1 ELSE 0 END),
        @EVACR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND VT_REASON = 'VAC'
            AND ISNULL(VT_APPROVED, '') NOT IN ('APPROVED', 'REJECTED') THEN 1 ELSE 0 END),
        @ETIMER = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND ISNULL(VT_REASON, '') <> 'VAC'
            AND ISNULL(VT_APPROVED, '') NOT IN ('APPROVED', 'REJECTED') THEN 1 ELSE 0 END),
        @EDEL = SUM(CASE WHEN VT_DELFLAG = 1 THEN 1 ELSE 0 END),
        @EVACSUBMR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND VT_REASON = 'VAC'
            AND VT_APPROVED IN ('SUBMITTED', 'RESUBMITTED') THEN 1 ELSE 0 END),
        @ETIMESUBMR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND ISNULL(VT_REASON, '') <> 'VAC'
            AND VT_APPROVED IN ('SUBMITTED', 'RESUBMITTED') THEN 1 ELSE 0 END)
    FROM dbo.HR_VACTIMEOFF_REQ
    WHERE VT_EMPNBR = @Empnbr
      AND (@useds = 0 OR VT_EMPNBR IN
            (SELECT TT_EMPNBR FROM dbo.HR_DASHEMPLIST_WRK WHERE TT_WRKEMP = @wrkemp))

    SELECT
        @SVACAPPR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND VT_REASON = 'VAC'
            AND VT_APPROVED = 'APPROVED' THEN 1 ELSE 0 END),
        @STIMEAPPR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND ISNULL(VT_REASON, '') <> 'VAC'
            AND VT_APPROVED = 'APPROVED' THEN 1 ELSE 0 END),
        @SVACREJR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND VT_REASON = 'VAC'
            AND VT_APPROVED = 'REJECTED' THEN 1 ELSE 0 END),
        @STIMEREJR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND ISNULL(VT_REASON, '') <> 'VAC'
            AND VT_APPROVED = 'REJECTED' THEN 1 ELSE 0 END),
        @SVACR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND VT_REASON = 'VAC'
            AND ISNULL(VT_APPROVED, '') NOT IN ('APPROVED', 'REJECTED') THEN 1 ELSE 0 END),
        @STIMER = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND ISNULL(VT_REASON, '') <> 'VAC'
            AND ISNULL(VT_APPROVED, '') NOT IN ('APPROVED', 'REJECTED') THEN 1 ELSE 0 END),
        @SVACSUBMR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND VT_REASON = 'VAC'
            AND VT_APPROVED IN ('SUBMITTED', 'RESUBMITTED') THEN 1 ELSE 0 END),
        @STIMESUBMR = SUM(CASE WHEN ISNULL(VT_DELFLAG, 0) = 0 AND ISNULL(VT_REASON, '') <> 'VAC'
            AND VT_APPROVED IN ('SUBMITTED', 'RESUBMITTED') THEN 1 ELSE 0 END)
    FROM dbo.HR_VACTIMEOFF_REQ
    WHERE (VT_SUPER = @Super OR VT_SUPEREMAIL = @superEmail)
      AND (@useds = 0 OR VT_EMPNBR IN
            (SELECT TT_EMPNBR FROM dbo.HR_DASHEMPLIST_WRK WHERE TT_WRKEMP = @wrkemp))

    SET @Result =
          CAST(ISNULL(@EVACAPPR, 0) AS varchar(10)) + '|EVACAPPR_CTR~'
        + CAST(ISNULL(@ETIMEAPPR, 0) AS varchar(10)) + '|ETIMEAPPR_CTR~'
        + CAST(ISNULL(@EVACREJR, 0) AS varchar(10)) + '|EVACREJR_CTR~'
        + CAST(ISNULL(@ETIMEREJR, 0) AS varchar(10)) + '|ETIMEREJR_CTR~'
        + CAST(ISNULL(@EVACR, 0) AS varchar(10)) + '|EVACR_CTR~'
        + CAST(ISNULL(@ETIMER, 0) AS varchar(10)) + '|ETIMER_CTR~'
        + CAST(ISNULL(@EDEL, 0) AS varchar(10)) + '|EDEL_CTR~'
        + CAST(ISNULL(@SVACR, 0) AS varchar(10)) + '|SVACR_CTR~'
        + CAST(ISNULL(@STIMER, 0) AS varchar(10)) + '|STIMER_CTR~'
        + CAST(ISNULL(@SVACAPPR, 0) AS varchar(10)) + '|SVACAPPR_CTR~'
        + CAST(ISNULL(@STIMEAPPR, 0) AS varchar(10)) + '|STIMEAPPR_CTR~'
        + CAST(ISNULL(@SVACREJR, 0) AS varchar(10)) + '|SVACREJR_CTR~'
        + CAST(ISNULL(@STIMEREJR, 0) AS varchar(10)) + '|STIMEREJR_CTR~'
        + CAST(ISNULL(@EVACSUBMR, 0) AS varchar(10)) + '|EVACSUBMR_CTR~'
        + CAST(ISNULL(@ETIMESUBMR, 0) AS varchar(10)) + '|ETIMESUBMR_CTR~'
        + CAST(ISNULL(@SVACSUBMR, 0) AS varchar(10)) + '|SVACSUBMR_CTR~'
        + CAST(ISNULL(@STIMESUBMR, 0) AS varchar(10)) + '|STIMESUBMR_CTR~'

    -- Which requests @action names: whose (E or S), which kind (VAC, TIME) and which status.
    SET @who = LEFT(ISNULL(@action, ''), 1)
    SET @kind = ''
    IF SUBSTRING(ISNULL(@action, ''), 2, 3) = 'VAC'
        SET @kind = 'VAC'
    IF SUBSTRING(ISNULL(@action, ''), 2, 4) = 'TIME'
        SET @kind = 'TIME'
    SET @stat = ''
    IF @action IN ('EVACAPPR_CTR', 'ETIMEAPPR_CTR', 'SVACAPPR_CTR', 'STIMEAPPR_CTR')
        SET @stat = 'APPR'
    IF @action IN ('EVACREJR_CTR', 'ETIMEREJR_CTR', 'SVACREJR_CTR', 'STIMEREJR_CTR')
        SET @stat = 'REJR'
    IF @action IN ('EVACR_CTR', 'ETIMER_CTR', 'SVACR_CTR', 'STIMER_CTR')
        SET @stat = 'R'
    IF @action IN ('EVACSUBMR_CTR', 'ETIMESUBMR_CTR', 'SVACSUBMR_CTR', 'STIMESUBMR_CTR')
        SET @stat = 'SUBMR'
    IF @action = 'EDEL_CTR'
        SET @stat = 'DEL'

    SELECT R.*
    FROM dbo.HR_VACTIMEOFF_REQ R
    WHERE ((@who = 'E' AND R.VT_EMPNBR = @Empnbr)
        OR (@who = 'S' AND (R.VT_SUPER = @Super OR R.VT_SUPEREMAIL = @superEmail)))
      AND (@kind = ''
        OR (@kind = 'VAC' AND R.VT_REASON = 'VAC')
        OR (@kind = 'TIME' AND ISNULL(R.VT_REASON, '') <> 'VAC'))
      AND ((@stat = 'DEL' AND R.VT_DELFLAG = 1)
        OR (@stat IN ('APPR', 'REJR', 'R', 'SUBMR') AND ISNULL(R.VT_DELFLAG, 0) = 0
            AND ((@stat = 'APPR' AND R.VT_APPROVED = 'APPROVED')
              OR (@stat = 'REJR' AND R.VT_APPROVED = 'REJECTED')
              OR (@stat = 'R' AND ISNULL(R.VT_APPROVED, '') NOT IN ('APPROVED', 'REJECTED'))
              OR (@stat = 'SUBMR' AND R.VT_APPROVED IN ('SUBMITTED', 'RESUBMITTED')))))
      AND (@useds = 0 OR R.VT_EMPNBR IN
            (SELECT TT_EMPNBR FROM dbo.HR_DASHEMPLIST_WRK WHERE TT_WRKEMP = @wrkemp))
    ORDER BY R.VT_FROM DESC, R.VT_ID DESC

    RETURN 0
END
GO
