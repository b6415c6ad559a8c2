-- Functions the project's SQL and INFOHRDBDataContext call. Parameters follow the designer's
-- ParameterAttribute types, widened where the raw SQL passes a wider column (noted below).

-- The description (TB_DESC) of code @code in code table @tbl of HRTABL; NULL when there is none.
-- Called as dbo.GetCodeDesc(AD_REASON, 'ADRE'), also spelt getcodedesc. @code is as wide as
-- TB_KEY (the designer says NVarChar(6); AD_REASON and VT_REASON are 10 wide).
CREATE FUNCTION dbo.GetCodeDesc (@code nvarchar(20), @tbl nvarchar(6))
RETURNS varchar(30)
AS
BEGIN
    DECLARE @desc varchar(30)
    SELECT @desc = TB_DESC FROM dbo.HRTABL WHERE TB_NAME = @tbl AND TB_KEY = @code
    RETURN @desc
END
GO

-- The employee's name from HREMP as "Surname, First name"; NULL for an unknown employee.
-- Also called as dbo.getempname.
CREATE FUNCTION dbo.GetEMPName (@empnbr int)
RETURNS nvarchar(100)
AS
BEGIN
    DECLARE @name nvarchar(100)
    SELECT @name = ISNULL(ED_SURNAME, N'') + N', ' + ISNULL(ED_FNAME, N'')
    FROM dbo.HREMP
    WHERE ED_EMPNBR = @empnbr
    RETURN @name
END
GO

-- The description of a project code from HR_PROJECT_CODE; NULL when there is none. @code is as
-- wide as PROJECT_CODE and AD_PROJECT_CODE, which PunchInOut passes (the designer says
-- NVarChar(6)).
CREATE FUNCTION dbo.GetProjectCodeDesc (@code nvarchar(30))
RETURNS varchar(70)
AS
BEGIN
    DECLARE @desc varchar(70)
    SELECT @desc = MAX(DESCRIPTION) FROM dbo.HR_PROJECT_CODE WHERE PROJECT_CODE = @code
    RETURN @desc
END
GO

-- @text with the first letter of each word upper case and the other letters lower case. A word
-- is a run of letters, digits and apostrophes ("SMITH, JOHN (12)" gives "Smith, John (12)",
-- "O'NEIL" gives "O'neil").
CREATE FUNCTION dbo.InitCap (@text nvarchar(4000))
RETURNS nvarchar(4000)
AS
BEGIN
    DECLARE @result nvarchar(4000)
    DECLARE @c nvarchar(1)
    DECLARE @code int
    DECLARE @i int
    DECLARE @len int
    DECLARE @newword bit
    IF @text IS NULL
        RETURN NULL
    SET @result = N''
    SET @len = LEN(@text + N'x') - 1
    SET @i = 1
    SET @newword = 1
    WHILE @i <= @len
    BEGIN
        SET @c = SUBSTRING(@text, @i, 1)
        IF @newword = 1
            SET @result = @result + UPPER(@c)
        ELSE
            SET @result = @result + LOWER(@c)
        SET @code = UNICODE(@c)
        -- A letter is a character whose upper and lower cases differ.
        IF UNICODE(UPPER(@c)) <> UNICODE(LOWER(@c)) OR (@code >= 48 AND @code <= 57) OR @code = 39
            SET @newword = 0
        ELSE
            SET @newword = 1
        SET @i = @i + 1
    END
    RETURN @result
END
GO

-- 1 when the employee is on leave of absence: employment status (ED_EMP) 'LOA'; else 0.
CREATE FUNCTION dbo.IsLOAEmployee (@empnbr int)
RETURNS bit
AS
BEGIN
    DECLARE @result bit
    SET @result = 0
    IF EXISTS (SELECT ED_EMPNBR FROM dbo.HREMP WHERE ED_EMPNBR = @empnbr AND ED_EMP = 'LOA')
        SET @result = 1
    RETURN @result
END
GO

-- The absence flag (TB_ABSENCE) of attendance reason @code (code table 'ADRE'); NULL when the
-- reason is unknown or has no flag. @code is as wide as TB_KEY (the designer says NVarChar(6)).
CREATE FUNCTION dbo.IsAbscentType (@code nvarchar(20))
RETURNS bit
AS
BEGIN
    DECLARE @result bit
    SELECT @result = TB_ABSENCE FROM dbo.HRTABL WHERE TB_NAME = 'ADRE' AND TB_KEY = @code
    RETURN @result
END
GO

-- The employee's daily hours (HREMP.ED_DHRS); NULL for an unknown employee.
CREATE FUNCTION dbo.GetEMPDailyHrs (@empnbr int)
RETURNS decimal(18,4)
AS
BEGIN
    DECLARE @hrs decimal(18,4)
    SELECT @hrs = ED_DHRS FROM dbo.HREMP WHERE ED_EMPNBR = @empnbr
    RETURN @hrs
END
GO

-- A value that is safe to divide by: '1' when @val is NULL, blank or zero ("0", "0.00", "-0"),
-- else @val without surrounding blanks.
CREATE FUNCTION dbo.GetSafeDenominator (@val nvarchar(1000))
RETURNS nvarchar(1000)
AS
BEGIN
    DECLARE @v nvarchar(1000)
    SET @v = LTRIM(RTRIM(ISNULL(@val, N'')))
    IF @v = N''
        RETURN N'1'
    IF REPLACE(REPLACE(REPLACE(REPLACE(@v, N'0', N''), N'.', N''), N'-', N''), N'+', N'') = N''
        RETURN N'1'
    RETURN @v
END
GO

-- @val without surrounding blanks, '' for NULL (as Util.GetString does in the code).
CREATE FUNCTION dbo.GetString (@val nvarchar(1000))
RETURNS nvarchar(1000)
AS
BEGIN
    RETURN LTRIM(RTRIM(ISNULL(@val, N'')))
END
GO

-- The pieces of @sText between occurrences of @sDelim, one row each, numbered from 1 in Idx.
-- 'a,b,,c' split on ',' gives a, b, '' and c; an empty or NULL delimiter gives the whole text.
CREATE FUNCTION dbo.fn_Split (@sText varchar(8000), @sDelim varchar(20))
RETURNS @pieces TABLE (Idx int, Value varchar(8000))
AS
BEGIN
    DECLARE @idx int
    DECLARE @pos int
    DECLARE @dlen int
    DECLARE @rest varchar(8000)
    IF @sText IS NULL
        RETURN
    SET @rest = @sText
    SET @dlen = LEN(ISNULL(@sDelim, '') + 'x') - 1
    SET @idx = 0
    IF @dlen > 0
    BEGIN
        SET @pos = CHARINDEX(@sDelim, @rest)
        WHILE @pos > 0
        BEGIN
            SET @idx = @idx + 1
            INSERT INTO @pieces (Idx, Value) VALUES (@idx, SUBSTRING(@rest, 1, @pos - 1))
            SET @rest = SUBSTRING(@rest, @pos + @dlen, 8000)
            SET @pos = CHARINDEX(@sDelim, @rest)
        END
    END
    SET @idx = @idx + 1
    INSERT INTO @pieces (Idx, Value) VALUES (@idx, @rest)
    RETURN
END
GO
