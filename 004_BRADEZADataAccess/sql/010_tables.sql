-- Tables the LINQ to SQL entities of BRADEZADataAccess map: one per <Table(Name:=...)>, each
-- column with the DbType, nullability, IsPrimaryKey and IsDbGenerated (IDENTITY) its
-- <Column(...)> attribute gives.

-- HRDEPT (class HRDEPT, HRDataContextClasses.vb)
CREATE TABLE dbo.HRDEPT (
    DF_CO         varchar(3) NULL,
    DF_NBR        varchar(7) NOT NULL,
    DF_NAME       varchar(25) NULL,
    DF_GLNO       varchar(25) NULL,
    DF_LDATE      datetime NULL,
    DF_LTIME      varchar(8) NULL,
    DF_LUSER      varchar(25) NULL,
    DF_INACTIVE   bit NULL,
    CONSTRAINT PK_HRDEPT PRIMARY KEY (DF_NBR)
)
GO

-- HREMP (class HREMP, HREMP.vb)
CREATE TABLE dbo.HREMP (
    ED_COMPNO               varchar(3) NULL,
    ED_DEPTNO               varchar(7) NULL,
    ED_DIV                  varchar(4) NULL,
    ED_LOC_TABL             varchar(4) NULL,
    ED_LOC                  varchar(10) NULL,
    ED_EMPNBR               int NOT NULL,
    ED_PAYROLL_ID           varchar(15) NULL,
    ED_TITLE                varchar(4) NULL,
    ED_SURNAME              nvarchar(40) NULL,
    ED_FNAME                nvarchar(40) NULL,
    ED_ADDR1                nvarchar(40) NULL,
    ED_ADDR2                nvarchar(40) NULL,
    ED_CITY                 nvarchar(30) NULL,
    ED_PROV                 nvarchar(10) NULL,
    ED_PROVEMP              nvarchar(10) NULL,
    ED_COUNTRY              varchar(10) NULL,
    ED_UIC                  varchar(2) NULL,
    ED_WCB                  varchar(1) NULL,
    ED_CPP                  varchar(1) NULL,
    ED_PENSION              varchar(1) NULL,
    ED_PCODE                varchar(15) NULL,
    ED_PHONE                varchar(25) NULL,
    ED_EMP_TABL             varchar(4) NULL,
    ED_EMP                  varchar(4) NULL,
    ED_SEX                  varchar(1) NULL,
    ED_DOB                  datetime NULL,
    ED_SIN                  varchar(25) NULL,
    ED_MSTAT                varchar(1) NULL,
    ED_DOH                  datetime NULL,
    ED_ECONT                varchar(25) NULL,
    ED_ENBR                 varchar(25) NULL,
    ED_ECONT2               varchar(25) NULL,
    ED_ENBR2                varchar(25) NULL,
    ED_RELATE2              varchar(20) NULL,
    ED_ORG_TABL             varchar(4) NULL,
    ED_ORG                  varchar(4) NULL,
    ED_INTEL                varchar(10) NULL,
    ED_DDI                  varchar(1) NULL,
    ED_DEPOSIT              varchar(1) NULL,
    ED_BANK                 varchar(8) NULL,
    ED_BRANCH               varchar(10) NULL,
    ED_ACCOUNT              varchar(25) NULL,
    ED_AMTDEPOSIT           decimal(18,4) NULL,
    ED_PCDEPOSIT            decimal(18,4) NULL,
    ED_DEPOSIT2             varchar(1) NULL,
    ED_BANK2                varchar(8) NULL,
    ED_BRANCH2              varchar(10) NULL,
    ED_ACCOUNT2             varchar(25) NULL,
    ED_AMTDEPOSIT2          decimal(18,4) NULL,
    ED_PCDEPOSIT2           decimal(18,4) NULL,
    ED_DEPOSIT3             varchar(1) NULL,
    ED_BANK3                varchar(8) NULL,
    ED_BRANCH3              varchar(10) NULL,
    ED_ACCOUNT3             varchar(25) NULL,
    ED_AMTDEPOSIT3          decimal(18,4) NULL,
    ED_PCDEPOSIT3           decimal(18,4) NULL,
    ED_SUPCODE_TABL         varchar(4) NULL,
    ED_SUPCODE              varchar(10) NULL,
    ED_TD1CODE              varchar(2) NULL,
    ED_TD1                  varchar(1) NULL,
    ED_RELATE               varchar(20) NULL,
    ED_PVAC                 decimal(18,4) NULL,
    ED_VAC                  decimal(18,4) NULL,
    ED_PSICK                decimal(18,4) NULL,
    ED_SICK                 decimal(18,4) NULL,
    ED_PT                   varchar(4) NULL,
    ED_EMPTYPE              varchar(1) NULL,
    ED_UNION                datetime NULL,
    ED_LTHIRE               datetime NULL,
    ED_SENDTE               datetime NULL,
    ED_USRDAT1              datetime NULL,
    ED_FDAY                 datetime NULL,
    ED_LDAY                 datetime NULL,
    ED_OMERS                datetime NULL,
    ED_BUSNBR               varchar(25) NULL,
    ED_TD1DOL               decimal(18,4) NULL,
    ED_TD3                  decimal(18,4) NULL,
    ED_VACPC                decimal(18,4) NULL,
    ED_VACT                 decimal(18,4) NULL,
    ED_GROSSCD              varchar(1) NULL,
    ED_GARN                 decimal(18,4) NULL,
    ED_ELIGIBLE             datetime NULL,
    ED_EARLYR               datetime NULL,
    ED_NORMALR              datetime NULL,
    ED_LATESTR              datetime NULL,
    ED_SICKT                decimal(18,4) NULL,
    ED_EFDATE               datetime NULL,
    ED_ETDATE               datetime NULL,
    ED_ENTOPT               varchar(1) NULL,
    ED_EFDATES              datetime NULL,
    ED_ETDATES              datetime NULL,
    ED_ENTOPTS              varchar(1) NULL,
    ED_DHRS                 decimal(18,4) NULL,
    ED_INCIDCNT             int NULL,
    ED_SMOKER               bit NOT NULL,
    ED_REGION_TABL          varchar(4) NULL,
    ED_REGION               varchar(20) NULL,
    ED_ADMINBY_TABL         varchar(4) NULL,
    ED_ADMINBY              varchar(10) NULL,
    ED_GLNO                 varchar(25) NULL,
    ED_WCBCODE              varchar(8) NULL,
    ED_FMLA                 datetime NULL,
    ED_TD3PC                smallint NULL,
    ED_CHDSUP               smallint NULL,
    ED_PAYFREQ              varchar(1) NULL,
    ED_SSN                  varchar(25) NULL,
    ED_CELLPHONE            varchar(25) NULL,
    ED_PAGENBR              varchar(25) NULL,
    ED_EMAIL                varchar(60) NULL,
    ED_EXPYEAR              smallint NULL,
    ED_ECELLPHONE           varchar(25) NULL,
    ED_EPAGENBR             varchar(25) NULL,
    ED_EP2NBR               varchar(25) NULL,
    ED_EDOCTOR              varchar(60) NULL,
    ED_EDPNBR               varchar(25) NULL,
    ED_EEMAIL               varchar(60) NULL,
    ED_ECELLPHONE2          varchar(25) NULL,
    ED_EPAGENBR2            varchar(25) NULL,
    ED_EP2NBR2              varchar(25) NULL,
    ED_EDOCTOR2             varchar(60) NULL,
    ED_EDPNBR2              varchar(25) NULL,
    ED_EEMAIL2              varchar(60) NULL,
    ED_SECTION_TABL         varchar(4) NULL,
    ED_SECTION              varchar(10) NULL,
    ED_FEDTAX               smallint NULL,
    ED_EXTAMT               decimal(18,4) NULL,
    ED_PROVFORM             varchar(1) NULL,
    ED_PROVAMT              decimal(18,4) NULL,
    ED_PROVCODE             varchar(2) NULL,
    ED_EXTRATAX             decimal(18,4) NULL,
    ED_EXTRATAXPC           smallint NULL,
    ED_DIVEDATE             datetime NULL,
    ED_DEPTEDATE            datetime NULL,
    ED_WITHSPOUSE           bit NOT NULL,
    ED_EDORADDRESS          varchar(50) NULL,
    ED_EDORADDRESS2         varchar(50) NULL,
    ED_EDOR2ADDRESS         varchar(50) NULL,
    ED_EDOR2ADDRESS2        varchar(50) NULL,
    ED_HOMEOPRTNBR_TABL     varchar(4) NULL,
    ED_HOMEOPRTNBR          varchar(16) NULL,
    ED_HOMESHIFT_TABL       varchar(4) NULL,
    ED_HOMESHIFT            varchar(10) NULL,
    ED_HOMELINE_TABL        varchar(4) NULL,
    ED_HOMELINE             varchar(16) NULL,
    ED_HOMEWRKCNT_TABL      varchar(4) NULL,
    ED_HOMEWRKCNT           varchar(16) NULL,
    ED_LDATE                datetime NULL,
    ED_LTIME                varchar(8) NULL,
    ED_LUSER                varchar(25) NULL,
    ED_EXTRANN              decimal(18,4) NULL,
    ED_QTBTORRSP            varchar(1) NULL,
    ED_DRIVERLIC            varchar(30) NULL,
    ED_LICPLATE1            varchar(30) NULL,
    ED_LICPLATE2            varchar(30) NULL,
    ED_LOCKER               varchar(6) NULL,
    ED_COMBINATION          varchar(8) NULL,
    ED_HEALTHCARD           varchar(15) NULL,
    ED_VERSION              varchar(6) NULL,
    ED_EXPIRYDATE           datetime NULL,
    ED_TYPEVEHICLE          varchar(30) NULL,
    ED_PARKPERMIT1          varchar(30) NULL,
    ED_PARKPERMIT2          varchar(30) NULL,
    ED_HIRECODE_TABL        varchar(4) NULL,
    ED_HIRECODE             varchar(4) NULL,
    ED_EML                  decimal(18,4) NULL,
    ED_EMLT                 decimal(18,4) NULL,
    ED_OUTADDR              varchar(40) NULL,
    ED_OUTCITY              varchar(30) NULL,
    ED_OUTPROV              varchar(2) NULL,
    ED_OUTCOUNTRY           varchar(10) NULL,
    ED_OUTPCODE             varchar(15) NULL,
    ED_OUTADDRT4            bit NULL,
    ED_OTBANK               decimal(18,4) NULL,
    ED_OTBANKT              decimal(18,4) NULL,
    ED_SFDATE               datetime NULL,
    ED_STDATE               datetime NULL,
    ED_TRANSITABA           varchar(15) NULL,
    ED_TRANSITABA2          varchar(15) NULL,
    ED_TRANSITABA3          varchar(15) NULL,
    ED_BADGEID              varchar(15) NULL,
    ED_MIDNAME              nvarchar(30) NULL,
    ED_ALIAS                nvarchar(30) NULL,
    ED_POINT                decimal(18,4) NULL,
    ED_SHIFT                varchar(4) NULL,
    ED_PT_TABL              varchar(4) NULL,
    ED_BENEFIT_GROUP_TABL   varchar(4) NULL,
    ED_BENEFIT_GROUP        varchar(10) NULL,
    ED_INTERNAL             bit NULL,
    ED_DISCIPLINENEXT       int NULL,
    ED_SALDIST              varchar(10) NULL,
    ED_VADIM1_TABL          varchar(4) NULL,
    ED_VADIM1               varchar(10) NULL,
    ED_VADIM2_TABL          varchar(4) NULL,
    ED_VADIM2               varchar(10) NULL,
    ED_WORKCOUNTRY          varchar(10) NULL,
    ED_BONUSDEPT            varchar(15) NULL,
    ED_NOTELIGIBLE          bit NULL,
    ED_PENPCT               decimal(18,4) NULL,
    ED_VADIM_COMP           varchar(2) NULL,
    ED_ANNVAC               decimal(18,4) NULL,
    ED_ANNSICK              decimal(18,4) NULL,
    ED_USER_TEXT1           varchar(20) NULL,
    ED_USER_TEXT2           varchar(20) NULL,
    ED_USER_NUM1            decimal(18,4) NULL,
    ED_USER_NUM2            decimal(18,4) NULL,
    ED_USER_DATE            datetime NULL,
    ED_PTEDATE              datetime NULL,
    ED_PENPCTFIXED          bit NULL,
    CONSTRAINT PK_HREMP PRIMARY KEY (ED_EMPNBR)
)
GO

-- HRENTHRS (class HRENTHR, HRENTHR.vb)
CREATE TABLE dbo.HRENTHRS (
    HE_ID          int IDENTITY(1,1) NOT NULL,
    HE_COMPNO      varchar(3) NULL,
    HE_EMPNBR      int NULL,
    HE_TYPE_TABL   varchar(4) NULL,
    HE_TYPE        varchar(4) NULL,
    HE_FDATE       datetime NULL,
    HE_TDATE       datetime NULL,
    HE_ENTITLE     decimal(18,4) NULL,
    HE_COE         bit NOT NULL,
    HE_DHRS        decimal(18,4) NULL,
    HE_TAKEN       decimal(18,4) NULL,
    HE_LDATE       datetime NULL,
    HE_LTIME       varchar(8) NULL,
    HE_LUSER       varchar(25) NULL,
    HE_PREV        decimal(18,2) NULL,
    CONSTRAINT PK_HRENTHRS PRIMARY KEY (HE_ID)
)
GO

-- HRJOB (class HRJOB, HRJOB.vb)
CREATE TABLE dbo.HRJOB (
    JB_COMPNO          varchar(3) NULL,
    JB_CODE            varchar(6) NOT NULL,
    JB_DESCR           varchar(50) NULL,
    JB_DESCR2          varchar(50) NULL,
    JB_ID              int IDENTITY(1,1) NOT NULL,
    JB_ORG_TABL        varchar(4) NULL,
    JB_ORG             varchar(4) NULL,
    JB_POINTS          decimal(18,4) NULL,
    JB_GRPCD_TABL      varchar(4) NULL,
    JB_GRPCD           varchar(6) NULL,
    JB_SALCD           varchar(1) NULL,
    JB_REPTAU          varchar(6) NULL,
    JB_REPTAU2         varchar(6) NULL,
    JB_REPTAU3         varchar(6) NULL,
    JB_STATUS_TABL     varchar(4) NULL,
    JB_STATUS          varchar(6) NULL,
    JB_NBRPOS          decimal(18,4) NULL,
    JB_FTENUM          decimal(18,4) NULL,
    JB_FTETOTNU        decimal(18,4) NULL,
    JB_FTEHRS          decimal(18,4) NULL,
    JB_FTETOTHR        decimal(18,4) NULL,
    JB_MIDPOINT        tinyint NULL,
    JB_NBRFIL          decimal(18,4) NULL,
    JB_PROVGRP         varchar(4) NULL,
    JB_FEDGRP          varchar(4) NULL,
    JB_S1              decimal(18,4) NULL,
    JB_S2              decimal(18,4) NULL,
    JB_S3              decimal(18,4) NULL,
    JB_S4              decimal(18,4) NULL,
    JB_S5              decimal(18,4) NULL,
    JB_S6              decimal(18,4) NULL,
    JB_S7              decimal(18,4) NULL,
    JB_S8              decimal(18,4) NULL,
    JB_S9              decimal(18,4) NULL,
    JB_S10             decimal(18,4) NULL,
    JB_S11             decimal(18,4) NULL,
    JB_LTIME           varchar(8) NULL,
    JB_LUSER           varchar(25) NULL,
    JB_LDATE           datetime NULL,
    JB_BAND            varchar(4) NULL,
    JB_WF1             varchar(4) NULL,
    JB_WF2             varchar(4) NULL,
    JB_WF_TABL         varchar(4) NULL,
    JB_DESC_LINK       varchar(50) NULL,
    JB_LOCGROUP_TABL   varchar(4) NULL,
    JB_LOCGROUP        varchar(4) NULL,
    JB_S1A             decimal(18,4) NULL,
    JB_S2A             decimal(18,4) NULL,
    JB_S3A             decimal(18,4) NULL,
    JB_S4A             decimal(18,4) NULL,
    JB_S5A             decimal(18,4) NULL,
    JB_S6A             decimal(18,4) NULL,
    JB_S7A             decimal(18,4) NULL,
    JB_S8A             decimal(18,4) NULL,
    JB_S9A             decimal(18,4) NULL,
    JB_S10A            decimal(18,4) NULL,
    JB_S11A            decimal(18,4) NULL,
    JB_DHRS            decimal(18,4) NULL,
    JB_MACHINE_NUM     varchar(15) NULL,
    CONSTRAINT PK_HRJOB PRIMARY KEY (JB_CODE)
)
GO

-- HRLABEL (class HRLABEL, Tables_Obj.vb)
CREATE TABLE dbo.HRLABEL (
    LB_ID          int IDENTITY(1,1) NOT NULL,
    LB_COMPNO      varchar(3) NULL,
    LB_FORM        varchar(50) NULL,
    LB_ORG         varchar(50) NULL,
    LB_NEW         varchar(50) NULL,
    LB_LDATE       datetime NULL,
    LB_LTIME       varchar(8) NULL,
    LB_LUSER       varchar(25) NULL,
    LB_LANG_TABL   varchar(4) NULL,
    LB_LANG        varchar(4) NULL,
    CONSTRAINT PK_HRLABEL PRIMARY KEY (LB_ID)
)
GO

-- HRPARCO (class HRParco, HRParco.vb)
CREATE TABLE dbo.HRPARCO (
    PC_CO                   varchar(3) NULL,
    PC_NAME                 varchar(40) NULL,
    PC_SERIAL               varchar(11) NULL,
    PC_DECHR                tinyint NULL,
    PC_LVLNBR               decimal(18,4) NULL,
    PC_MAX_EMPLOYEES        int NULL,
    PC_NUMBER_EMPLOYEES     int NULL,
    PC_WHEN_COUNTED         datetime NULL,
    PC_FDATE                datetime NULL,
    PC_TDATE                datetime NULL,
    PC_FDATES               datetime NULL,
    PC_TDATES               datetime NULL,
    PC_VACENT               varchar(1) NULL,
    PC_SICKENT              varchar(1) NULL,
    PC_ENTOUT               varchar(1) NOT NULL,
    PC_ENTOUTS              varchar(1) NOT NULL,
    PC_WDATE                varchar(1) NULL,
    PC_MULTI                bit NOT NULL,
    PC_SYSTEM_EMPLOYEE      bit NOT NULL,
    PC_NEXT_AVAILABLE_NBR   int NULL,
    PC_COUNTRY              varchar(10) NULL,
    PC_LDATE                datetime NULL,
    PC_LTIME                varchar(8) NULL,
    PC_LUSER                varchar(25) NULL,
    PC_ID                   int IDENTITY(1,1) NOT NULL,
    PC_FEDTAX               decimal(18,4) NULL,
    PC_PROVTAX              decimal(18,4) NULL,
    PC_MULTIGRID            bit NULL,
    CONSTRAINT PK_HRPARCO PRIMARY KEY (PC_ID)
)
GO

-- HRTABL (class HRTABL, HRTABL.vb)
CREATE TABLE dbo.HRTABL (
    TB_COMPNO      varchar(3) NULL,
    TB_NAME        varchar(4) NOT NULL,
    TB_KEY         varchar(20) NOT NULL,
    TB_DESC        varchar(30) NULL,
    TB_INDICATOR   bit NOT NULL,
    TB_SEN         bit NOT NULL,
    TB_USR1        varchar(10) NULL,
    TB_USR2        decimal(18,4) NULL,
    TB_USR3        bit NULL,
    TB_LDATE       datetime NULL,
    TB_LTIME       varchar(8) NULL,
    TB_LUSER       varchar(25) NULL,
    TB_ABSENCE     bit NULL,
    TB_LEFLAG      bit NULL,
    TB_LEPOINT     decimal(18,4) NULL,
    TB_INACTIVE    bit NULL,
    TB_WORKSCHED   bit NULL,
    CONSTRAINT PK_HRTABL PRIMARY KEY (TB_NAME, TB_KEY)
)
GO

-- HRWORKSCHDRULE (class HRWORKSCHDRULE, HRWORKSCHDRULE.vb)
CREATE TABLE dbo.HRWORKSCHDRULE (
    WR_COMPNO             varchar(3) NULL,
    WR_DIV                varchar(4) NULL,
    WR_DEPT               varchar(7) NULL,
    WR_ORG_TABL           varchar(4) NULL,
    WR_ORG                varchar(4) NULL,
    WR_EMP_TABL           varchar(4) NULL,
    WR_EMP                varchar(4) NULL,
    WR_PT_TABL            varchar(4) NULL,
    WR_PT                 varchar(4) NULL,
    WR_LOC_TABL           varchar(4) NULL,
    WR_LOC                varchar(10) NULL,
    WR_SECTION_TABL       varchar(4) NULL,
    WR_SECTION            varchar(10) NULL,
    WR_ADMINBY_TABL       varchar(4) NULL,
    WR_ADMINBY            varchar(10) NULL,
    WR_ID                 int IDENTITY(1,1) NOT NULL,
    WR_V_SNGL_REQ         bit NOT NULL,
    WR_V_DFLT_HRS         bit NOT NULL,
    WR_V_OVRIDE_HRS       bit NOT NULL,
    WR_V_IGNOR_WKEND      bit NOT NULL,
    WR_V_IGNOR_HOLIDAYS   bit NOT NULL,
    WR_T_SNGL_REQ         bit NOT NULL,
    WR_T_DFLT_HRS         bit NOT NULL,
    WR_T_OVRIDE_HRS       bit NOT NULL,
    WR_T_IGNOR_WKEND      bit NOT NULL,
    WR_T_IGNOR_HOLIDAYS   bit NOT NULL,
    WR_LDATE              datetime NULL,
    WR_LTIME              varchar(8) NULL,
    WR_LUSER              varchar(25) NULL,
    CONSTRAINT PK_HRWORKSCHDRULE PRIMARY KEY (WR_ID)
)
GO

-- HR_ATTENDANCE (class HR_ATTENDANCE, HR_ATTENDANCE.vb)
CREATE TABLE dbo.HR_ATTENDANCE (
    AD_COMPNO            varchar(3) NULL,
    AD_EMPNBR            int NULL,
    AD_DOA               datetime NULL,
    AD_REASON_TABL       varchar(4) NULL,
    AD_REASON            varchar(10) NULL,
    AD_ATT_ID            int IDENTITY(1,1) NOT NULL,
    AD_HRS               decimal(18,4) NULL,
    AD_COMM              varchar(4000) NULL,
    AD_CHRGCODE          varchar(15) NULL,
    AD_SHIFT             varchar(4) NULL,
    AD_SUPER             int NULL,
    AD_INCID             bit NOT NULL,
    AD_SEN               bit NOT NULL,
    AD_JOB               varchar(6) NULL,
    AD_SALARY            decimal(18,4) NULL,
    AD_SALCD             varchar(1) NULL,
    AD_DHRS              decimal(18,4) NULL,
    AD_WHRS              decimal(18,4) NULL,
    AD_ORG_TABL          varchar(4) NULL,
    AD_ORG               varchar(4) NULL,
    AD_INDICATOR         bit NOT NULL,
    AD_WCBNBR            varchar(20) NULL,
    AD_FMLA              bit NOT NULL,
    AD_LDATE             datetime NULL,
    AD_LTIME             varchar(8) NULL,
    AD_LUSER             varchar(25) NULL,
    AD_EMELEA            bit NULL,
    AD_POINT             decimal(18,4) NULL,
    AD_UPLOAD            varchar(1) NULL,
    AD_CALCHRS           decimal(18,4) NULL,
    AD_DISCIPLINE_TABL   varchar(4) NULL,
    AD_DISCIPLINE        varchar(20) NULL,
    AD_PAYROLL_ID        varchar(15) NULL,
    AD_GLNO              varchar(25) NULL,
    AD_PROJECT_CODE      varchar(30) NULL,
    AD_MACHINE_NUM       varchar(15) NULL,
    AD_MACHINE_HRS       decimal(18,4) NULL,
    AD_MACHINE_RATE      decimal(18,4) NULL,
    AD_LEPOINT           decimal(18,4) NULL,
    AD_PAYENDDATE        datetime NULL,
    AD_BANKHRS_EXP       datetime NULL,
    AD_DOCKEY            int NULL,
    AD_SOURCE            varchar(6) NULL,
    AD_SOURCE_TABL       varchar(4) NULL,
    AD_CONSUMED          decimal(18,4) NULL,
    AD_REQID             int NULL,
    AD_FTIME             varchar(8) NULL,
    AD_TTIME             varchar(8) NULL,
    AD_REGION_TABL       varchar(4) NULL,
    AD_REGION            varchar(20) NULL,
    CONSTRAINT PK_HR_ATTENDANCE PRIMARY KEY (AD_ATT_ID)
)
GO

-- HR_ATTENDANCE_HISTORY (class HR_ATTENDANCE_HISTORY, HR_ATTENDANCE_HISTORY.vb)
CREATE TABLE dbo.HR_ATTENDANCE_HISTORY (
    AH_COMPNO            varchar(3) NULL,
    AH_EMPNBR            int NULL,
    AH_DOA               datetime NULL,
    AH_REASON_TABL       varchar(4) NULL,
    AH_REASON            varchar(10) NULL,
    AH_ATT_ID            int IDENTITY(1,1) NOT NULL,
    AH_HRS               decimal(18,4) NULL,
    AH_COMM              varchar(4000) NULL,
    AH_CHRGCODE          varchar(15) NULL,
    AH_SHIFT             varchar(4) NULL,
    AH_SUPER             int NULL,
    AH_INCID             bit NOT NULL,
    AH_SEN               bit NOT NULL,
    AH_JOB               varchar(6) NULL,
    AH_SALARY            decimal(18,4) NULL,
    AH_SALCD             varchar(1) NULL,
    AH_DHRS              decimal(18,4) NULL,
    AH_WHRS              decimal(18,4) NULL,
    AH_ORG_TABL          varchar(4) NULL,
    AH_ORG               varchar(4) NULL,
    AH_INDICATOR         bit NOT NULL,
    AH_WCBNBR            varchar(20) NULL,
    AH_FMLA              bit NOT NULL,
    AH_LDATE             datetime NULL,
    AH_LTIME             varchar(8) NULL,
    AH_LUSER             varchar(25) NULL,
    AH_EMELEA            bit NULL,
    AH_POINT             decimal(18,4) NULL,
    AH_UPLOAD            varchar(1) NULL,
    AH_CALCHRS           decimal(18,4) NULL,
    AH_DISCIPLINE_TABL   varchar(4) NULL,
    AH_DISCIPLINE        varchar(20) NULL,
    AH_PAYROLL_ID        varchar(15) NULL,
    AH_GLNO              varchar(25) NULL,
    AH_PROJECT_CODE      varchar(30) NULL,
    AH_MACHINE_NUM       varchar(15) NULL,
    AH_MACHINE_HRS       decimal(18,4) NULL,
    AH_MACHINE_RATE      decimal(18,4) NULL,
    AH_LEPOINT           decimal(18,4) NULL,
    AH_PAYENDDATE        datetime NULL,
    AH_BANKHRS_EXP       datetime NULL,
    AH_DOCKEY            int NULL,
    AH_SOURCE            varchar(6) NULL,
    AH_SOURCE_TABL       varchar(4) NULL,
    AH_CONSUMED          decimal(18,4) NULL,
    AH_REQID             int NULL,
    AH_FTIME             varchar(8) NULL,
    AH_TTIME             varchar(8) NULL,
    AH_REGION_TABL       varchar(4) NULL,
    AH_REGION            varchar(20) NULL,
    CONSTRAINT PK_HR_ATTENDANCE_HISTORY PRIMARY KEY (AH_ATT_ID)
)
GO

-- HR_CALREQTRACKING (class HR_CALREQTRACKING, BradeZaDataCtx.designer.vb)
CREATE TABLE dbo.HR_CALREQTRACKING (
    CR_ID               int IDENTITY(1,1) NOT NULL,
    CR_EMPNBR           int NOT NULL,
    CR_SUPEREMPNBR      int NULL,
    CR_REQID            int NOT NULL,
    CR_PARENTID         int NULL,
    CR_EMPEMAIL         nvarchar(70) NULL,
    CR_SUPEREMAIL       nvarchar(70) NULL,
    CR_LOGINUSEREMAIL   nvarchar(70) NULL,
    CR_CCEMAILS         nvarchar(70) NULL,
    CR_USERID           varchar(25) NULL,
    CR_FROMDATE         datetime NOT NULL,
    CR_TODATE           datetime NOT NULL,
    CR_REASON           varchar(10) NULL,
    CR_REASON_TABL      varchar(4) NULL,
    CR_TOTDAYS          int NOT NULL,
    CR_TOTHRS           decimal(18,4) NULL,
    CR_EXWEEKEND        bit NOT NULL,
    CR_EXHOLIDAY        bit NOT NULL,
    CR_CALTYPE          varchar(10) NOT NULL,
    CR_LASTCALSENT      datetime NOT NULL,
    CR_ICALSEQUENCE     int NOT NULL,
    CR_ICALEVENTSTR     nvarchar(4000) NULL,
    CR_LDATE            datetime NULL,
    CR_LTIME            varchar(8) NULL,
    CR_LUSER            varchar(25) NULL,
    CONSTRAINT PK_HR_CALREQTRACKING PRIMARY KEY (CR_ID)
)
GO

-- HR_COMP_PRIORITY (class HR_COMP_PRIORITY, HR_COMP_PRIORITY.vb)
CREATE TABLE dbo.HR_COMP_PRIORITY (
    COMPNO              varchar(3) NULL,
    EMPNBR              int NULL,
    ID                  int IDENTITY(1,1) NOT NULL,
    TB_NAME             varchar(4) NULL,
    TB_KEY              varchar(20) NULL,
    PRIORITY            varchar(10) NULL,
    REPEAT              int NULL,
    SHOW_WEEKEND        bit NULL,
    SHOW_REASON_TOTAL   bit NULL,
    TP_TEMPLATE         int NOT NULL,
    TP_DISPLAY          bit NOT NULL,
    TP_ENDONLY          bit NOT NULL,
    TP_REQCOM           bit NOT NULL,
    TP_MAXHOURS         varchar(10) NULL,
    TP_DEFHOURS         bit NOT NULL,
    TP_DAYONLY          bit NOT NULL,
    TP_REQCHGCODE       bit NULL,
    TP_PUNCHINOUT       bit NULL,
    TP_REQACCOUNT       bit NULL,
    TP_REQJOB           bit NULL,
    TP_STATHLDY         bit NULL,
    CONSTRAINT PK_HR_COMP_PRIORITY PRIMARY KEY (ID)
)
GO

-- HR_DASHBOARD_ITEM (class HR_DASHBOARD_ITEM, HR_DASHBOARD_ITEM.vb)
CREATE TABLE dbo.HR_DASHBOARD_ITEM (
    DB_ITEMCODE   varchar(30) NOT NULL,
    DB_ITEMNAME   varchar(100) NULL,
    DB_FORMULA    varchar(4000) NULL,
    DB_ISSP       bit NULL,
    CONSTRAINT PK_HR_DASHBOARD_ITEM PRIMARY KEY (DB_ITEMCODE)
)
GO

-- HR_DASHBOARD_RULE (class HR_DASHBOARD_RULE, HR_DASHBOARD_RULE.vb)
CREATE TABLE dbo.HR_DASHBOARD_RULE (
    DB_ID              int IDENTITY(1,1) NOT NULL,
    DB_COMPNO          varchar(3) NULL,
    DB_USERID          varchar(25) NULL,
    DB_CATEGORY        varchar(50) NULL,
    DB_SUB_CATEGORY    varchar(50) NULL,
    DB_ITEM_CODE       varchar(20) NULL,
    DB_ITEM_DESC       varchar(50) NULL,
    DB_ITEM_PRIORITY   int NULL,
    DB_LDATE           datetime NULL,
    DB_LTIME           varchar(8) NULL,
    DB_LUSER           varchar(25) NULL,
    DB_TOP_DASH        bit NULL,
    CONSTRAINT PK_HR_DASHBOARD_RULE PRIMARY KEY (DB_ID)
)
GO

-- HR_DASHEMPLIST_WRK (class HR_DASHEMPLIST_WRK, HR_DASHEMPLIST_WRK.vb)
CREATE TABLE dbo.HR_DASHEMPLIST_WRK (
    TT_COMPNO    varchar(3) NULL,
    TT_EMPNBR    int NOT NULL,
    TT_FNAME     varchar(40) NULL,
    TT_SURNAME   varchar(40) NULL,
    TT_DOH       datetime NULL,
    TT_WRKEMP    varchar(25) NOT NULL,
    CONSTRAINT PK_HR_DASHEMPLIST_WRK PRIMARY KEY (TT_EMPNBR, TT_WRKEMP)
)
GO

-- HR_DASHITEM_OVERRIDE (class HR_DASHITEM_OVERRIDE, HR_DASHITEM_OVERRIDE.vb)
CREATE TABLE dbo.HR_DASHITEM_OVERRIDE (
    DB_ITEMCODE   varchar(30) NOT NULL,
    DB_SERIAL     varchar(11) NOT NULL,
    DB_FORMULA    varchar(4000) NULL,
    DB_ISSP       bit NULL,
    CONSTRAINT PK_HR_DASHITEM_OVERRIDE PRIMARY KEY (DB_ITEMCODE, DB_SERIAL)
)
GO

-- HR_DIVISION (class HR_DIVISION, Tables_Obj.vb)
CREATE TABLE dbo.HR_DIVISION (
    DIV                  varchar(4) NOT NULL,
    Division_Name        varchar(25) NULL,
    LDate                datetime NULL,
    LTime                varchar(8) NULL,
    LUser                varchar(25) NULL,
    LOCGROUP_TABL        varchar(4) NULL,
    LOCGROUP             varchar(4) NULL,
    PROV                 varchar(2) NULL,
    DV_LOC_TABL          varchar(4) NULL,
    DV_LOC               varchar(10) NULL,
    DV_REGION_TABL       varchar(4) NULL,
    DV_REGION            varchar(20) NULL,
    DV_SECTION_TABL      varchar(4) NULL,
    DV_SECTION           varchar(10) NULL,
    DV_ADMINBY_TABL      varchar(4) NULL,
    DV_ADMINBY           varchar(4) NULL,
    DV_MARKETLINE_TABL   varchar(4) NULL,
    DV_MARKETLINE        varchar(4) NULL,
    DV_COUNTRY           varchar(10) NULL,
    DV_BONUSDEPT         varchar(15) NULL,
    CONSTRAINT PK_HR_DIVISION PRIMARY KEY (DIV)
)
GO

-- HR_EMAIL (class HR_EMAIL, HR_EMAIL.vb)
CREATE TABLE dbo.HR_EMAIL (
    EM_COMPNO     varchar(3) NULL,
    EM_USERID     varchar(25) NOT NULL,
    EM_ADDRESS    varchar(50) NULL,
    EM_SERVER     varchar(50) NULL,
    EM_USERNAME   varchar(50) NULL,
    EM_PASSWORD   varchar(50) NULL,
    EM_RECEIVE    bit NOT NULL,
    EM_SEND       bit NOT NULL,
    EM_IS_SUPER   bit NOT NULL,
    EM_LDATE      datetime NULL,
    EM_LTIME      varchar(8) NULL,
    EM_LUSER      varchar(25) NULL,
    CONSTRAINT PK_HR_EMAIL PRIMARY KEY (EM_USERID)
)
GO

-- HR_EMPLIST_WRK (class HR_EMPLIST_WRK, bradeza_data_entity.designer.vb)
CREATE TABLE dbo.HR_EMPLIST_WRK (
    TT_COMPNO    varchar(3) NULL,
    TT_EMPNBR    int NULL,
    TT_FNAME     varchar(40) NULL,
    TT_SURNAME   varchar(40) NULL,
    TT_DOH       datetime NULL,
    TT_WRKEMP    varchar(25) NULL
)
GO

-- HR_FOLLOW_UP (class HR_FOLLOW_UP, HR_FOLLOW_UP.vb)
CREATE TABLE dbo.HR_FOLLOW_UP (
    EF_COMPNO         varchar(3) NULL,
    EF_EMPNBR         int NULL,
    EF_COMPLETED      bit NOT NULL,
    EF_FDATE          datetime NULL,
    EF_FOLLOWUP_ID    int IDENTITY(1,1) NOT NULL,
    EF_FREAS_TABL     varchar(4) NULL,
    EF_FREAS          varchar(4) NULL,
    EF_ADMINBY_TABL   varchar(4) NULL,
    EF_ADMINBY        varchar(4) NULL,
    EF_COMMENTS       varchar(4000) NULL,
    EF_LDATE          datetime NULL,
    EF_LTIME          varchar(8) NULL,
    EF_LUSER          varchar(25) NULL,
    EF_EMAIL_DATE     datetime NULL,
    EF_EMAIL_SENT     varchar(1) NULL,
    CONSTRAINT PK_HR_FOLLOW_UP PRIMARY KEY (EF_FOLLOWUP_ID)
)
GO

-- HR_HOLIDAY (class HR_HOLIDAY, HR_HOLIDAY.vb)
CREATE TABLE dbo.HR_HOLIDAY (
    HL_COMPO          varchar(3) NULL,
    HL_DATE           datetime NULL,
    HL_NAME           varchar(50) NULL,
    HL_ID             int IDENTITY(1,1) NOT NULL,
    HL_SECTION        varchar(10) NULL,
    HL_SECTION_TABL   varchar(4) NULL,
    HL_STATE          varchar(4) NULL,
    CONSTRAINT PK_HR_HOLIDAY PRIMARY KEY (HL_ID)
)
GO

-- HR_JOB_HISTORY (class HR_JOB_HISTORY, HR_JOB_HISTORY.designer.vb)
CREATE TABLE dbo.HR_JOB_HISTORY (
    JH_COMPNO             varchar(3) NULL,
    JH_EMPNBR             int NULL,
    JH_SDATE              datetime NULL,
    JH_CURRENT            bit NOT NULL,
    JH_ID                 int IDENTITY(1,1) NOT NULL,
    JH_JOB                varchar(6) NULL,
    JH_JREASON            varchar(4) NULL,
    JH_REPTAU             int NULL,
    JH_DHRS               decimal(18,4) NULL,
    JH_WHRS               decimal(18,4) NULL,
    JH_PHRS               decimal(18,4) NULL,
    JH_SHIFT              varchar(4) NULL,
    JH_FTENUM             decimal(18,4) NULL,
    JH_FTEHRS             decimal(18,4) NULL,
    JH_ENDDATE            datetime NULL,
    JH_ENDREAS            varchar(4) NULL,
    JH_ENDREAS_TABL       varchar(4) NULL,
    JH_ORG                varchar(4) NULL,
    JH_ORG_TABL           varchar(4) NULL,
    JH_PT                 varchar(4) NULL,
    JH_COMMENT            varchar(50) NULL,
    JH_COMMENT2           varchar(50) NULL,
    JH_LDATE              datetime NULL,
    JH_LTIME              varchar(8) NULL,
    JH_LUSER              varchar(25) NULL,
    JH_REPTAU2            int NULL,
    JH_REPTAU3            int NULL,
    JH_LEADHAND           varchar(1) NULL,
    JH_LABOURCD_TABL      varchar(4) NULL,
    JH_LABOURCD           varchar(1) NULL,
    JH_LABOUREDATE        datetime NULL,
    JH_USRLABEL           varchar(20) NULL,
    JH_USRCHECK           bit NOT NULL,
    JH_USREDATE           datetime NULL,
    JH_USRLABEL2          varchar(20) NULL,
    JH_USRCHECK2          bit NOT NULL,
    JH_USREDATE2          datetime NULL,
    JH_USRLABEL3          varchar(20) NULL,
    JH_USRCHECK3          bit NOT NULL,
    JH_USREDATE3          datetime NULL,
    JH_DIV                varchar(4) NULL,
    JH_DEPTNO             varchar(7) NULL,
    JH_EMP_TABL           varchar(4) NULL,
    JH_EMP                varchar(4) NULL,
    JH_GLNO               varchar(25) NULL,
    JH_SECTION_TABL       varchar(4) NULL,
    JH_SECTION            varchar(10) NULL,
    JH_REGION_TABL        varchar(4) NULL,
    JH_REGION             varchar(4) NULL,
    JH_PT_TABL            varchar(4) NULL,
    JH_POSITION_CONTROL   varchar(6) NULL,
    JH_PAYROLL_ID         varchar(15) NULL,
    JH_GRID_TABL          varchar(4) NULL,
    JH_GRID               varchar(10) NULL,
    JH_PAYROLL_CATEGORY   varchar(10) NULL,
    JH_BILLINGRATE        decimal(18,4) NULL,
    JH_TRK_CRS_RENEWAL    bit NULL,
    JH_FOLLOWUP_ID        int NULL,
    JH_PROFIT_SHARING     bit NULL,
    JH_REPTAU4            int NULL,
    CONSTRAINT PK_HR_JOB_HISTORY PRIMARY KEY (JH_ID)
)
GO

-- HR_MACHINE_NUM (class HR_MACHINE_NUM, HR_MACHINE_NUM.vb)
CREATE TABLE dbo.HR_MACHINE_NUM (
    COMPNO        varchar(3) NULL,
    MACHINE_NUM   varchar(15) NOT NULL,
    DESCRIPTION   varchar(40) NULL,
    RATE          decimal(18,4) NULL,
    GL_NUMBER     varchar(25) NULL,
    LDate         datetime NULL,
    LTime         varchar(8) NULL,
    LUser         varchar(25) NULL
)
GO

-- HR_MESSAGE (class HR_MESSAGE, HR_MESSAGE.vb)
CREATE TABLE dbo.HR_MESSAGE (
    EM_ID                int IDENTITY(1,1) NOT NULL,
    EM_REFENO            int NULL,
    EM_FROM              varchar(70) NULL,
    EM_TO_ADDRESS_LIST   varchar(500) NULL,
    EM_CC_ADDRESS_LIST   varchar(500) NULL,
    EM_SUBJECT           varchar(500) NULL,
    EM_MESSAGE           varchar(2000) NULL,
    EM_SOURCE            varchar(6) NULL,
    EM_EMPNBR            int NULL,
    EM_SUPEREMPNBR       int NULL,
    EM_LDATE             datetime NULL,
    EM_LTIME             varchar(8) NULL,
    EM_LUSER             varchar(20) NULL,
    EM_CALICSATT         nvarchar(2000) NULL,
    EM_ISREAD            bit NULL,
    EM_ISSENT            bit NULL,
    CONSTRAINT PK_HR_MESSAGE PRIMARY KEY (EM_ID)
)
GO

-- HR_ONCALL_HOURS (class HR_ONCALL_HOUR, HR_ONCALL_HOUR.vb)
CREATE TABLE dbo.HR_ONCALL_HOURS (
    CH_COMPNO   varchar(3) NULL,
    CH_ID       int IDENTITY(1,1) NOT NULL,
    CH_HRS1     decimal(18,4) NULL,
    CH_HRS2     decimal(18,4) NULL,
    CH_HRS3     decimal(18,4) NULL,
    CH_HRS4     decimal(18,4) NULL,
    CH_HRS5     decimal(18,4) NULL,
    CH_HRS6     decimal(18,4) NULL,
    CH_HRS7     decimal(18,4) NULL,
    CH_OCHRS1   decimal(18,4) NULL,
    CH_OCHRS2   decimal(18,4) NULL,
    CH_OCHRS3   decimal(18,4) NULL,
    CH_OCHRS4   decimal(18,4) NULL,
    CH_OCHRS5   decimal(18,4) NULL,
    CH_OCHRS6   decimal(18,4) NULL,
    CH_OCHRS7   decimal(18,4) NULL,
    CH_LDATE    datetime NULL,
    CH_LTIME    varchar(8) NULL,
    CH_LUSER    varchar(25) NULL,
    CONSTRAINT PK_HR_ONCALL_HOURS PRIMARY KEY (CH_ID)
)
GO

-- HR_PAYPERIOD (class HR_PAYPERIOD, HR_PAYPERIOD.vb)
CREATE TABLE dbo.HR_PAYPERIOD (
    PP_COMPNO         varchar(3) NULL,
    PP_ID             int IDENTITY(1,1) NOT NULL,
    PP_YEAR           int NULL,
    PP_PAYP_TABL      varchar(4) NULL,
    PP_PAYP           varchar(4) NULL,
    PP_DIV            varchar(4) NULL,
    PP_DEPTNO         varchar(7) NULL,
    PP_ORG_TABL       varchar(4) NULL,
    PP_ORG            varchar(4) NULL,
    PP_LOC_TABL       varchar(4) NULL,
    PP_LOC            varchar(10) NULL,
    PP_SECTION_TABL   varchar(4) NULL,
    PP_SECTION        varchar(10) NULL,
    PP_NBR            int NULL,
    PP_START          datetime NULL,
    PP_END            datetime NULL,
    PP_UPLOADED       bit NOT NULL,
    CONSTRAINT PK_HR_PAYPERIOD PRIMARY KEY (PP_ID)
)
GO

-- HR_PHOTO (class HR_PHOTO, HRDataContextClasses.vb)
CREATE TABLE dbo.HR_PHOTO (
    PT_COMPNO   varchar(3) NULL,
    PT_EMPNBR   int NULL,
    PT_ID       int IDENTITY(1,1) NOT NULL,
    PT_PHOTO    image NULL,
    PT_LDATE    datetime NULL,
    PT_LTIME    varchar(8) NULL,
    PT_LUSER    varchar(25) NULL,
    CONSTRAINT PK_HR_PHOTO PRIMARY KEY (PT_ID)
)
GO

-- HR_PROJECT_CODE (class HR_PROJECT_CODE, HR_PROJECT_CODE.vb)
CREATE TABLE dbo.HR_PROJECT_CODE (
    COMPNO         varchar(3) NULL,
    PROJECT_CODE   varchar(30) NULL,
    DESCRIPTION    varchar(70) NULL,
    GL_NUMBER      varchar(25) NULL,
    SPLIT          bit NOT NULL,
    LDate          datetime NULL,
    LTime          varchar(8) NULL,
    LUser          varchar(25) NULL
)
GO

-- HR_REQAUDIT (class HR_REQAUDIT, HRDataContextClasses.vb)
CREATE TABLE dbo.HR_REQAUDIT (
    RT_COMP           varchar(3) NULL,
    RT_ID             int IDENTITY(1,1) NOT NULL,
    RT_REQID          int NOT NULL,
    RT_REQTYPE        varchar(10) NULL,
    RT_EMPNBR         int NULL,
    RT_SUPEREMAIL     nvarchar(70) NULL,
    RT_REASON         varchar(10) NULL,
    RT_FROM           datetime NULL,
    RT_TO             datetime NULL,
    RT_HRS            decimal(18,4) NULL,
    RT_TRSTYPE        varchar(10) NULL,
    RT_TRSTYPE_TABL   varchar(4) NULL,
    RT_LDATE          datetime NULL,
    RT_LTIME          varchar(8) NULL,
    RT_LUSER          varchar(25) NULL,
    RT_ACTION         varchar(500) NULL,
    CONSTRAINT PK_HR_REQAUDIT PRIMARY KEY (RT_ID)
)
GO

-- HR_SALARY_HISTORY (class HR_SALARY_HISTORY, HR_SALARY_HISTORY.vb)
CREATE TABLE dbo.HR_SALARY_HISTORY (
    SH_COMPNO            varchar(3) NULL,
    SH_EMPNBR            int NULL,
    SH_EDATE             datetime NULL,
    SH_CURRENT           bit NOT NULL,
    SH_ID                int IDENTITY(1,1) NOT NULL,
    SH_SDATE             datetime NULL,
    SH_SALARY            decimal(18,4) NULL,
    SH_SALCD             varchar(1) NULL,
    SH_WHRS              decimal(18,4) NULL,
    SH_GRADE             varchar(2) NULL,
    SH_PAYP_TABLE        varchar(4) NULL,
    SH_PAYP              varchar(4) NULL,
    SH_SREAS_TABLE       varchar(4) NULL,
    SH_SREAS1            varchar(4) NULL,
    SH_SALPC1            decimal(18,4) NULL,
    SH_SALCHG1           decimal(18,4) NULL,
    SH_SREAS2            varchar(4) NULL,
    SH_SALPC2            decimal(18,4) NULL,
    SH_SALCHG2           decimal(18,4) NULL,
    SH_SREAS3            varchar(4) NULL,
    SH_SALPC3            decimal(18,4) NULL,
    SH_SALCHG3           decimal(18,4) NULL,
    SH_COMPA             decimal(18,4) NULL,
    SH_NEXTDAT           datetime NULL,
    SH_JOB               varchar(6) NULL,
    SH_JOB_ID            int NULL,
    SH_COMMENT           varchar(100) NULL,
    SH_COMMENT2          varchar(50) NULL,
    SH_LDATE             datetime NULL,
    SH_LTIME             varchar(8) NULL,
    SH_LUSER             varchar(25) NULL,
    SH_BAND_TABL         varchar(4) NULL,
    SH_BAND              varchar(3) NULL,
    SH_MARKETLINE_TABL   varchar(4) NULL,
    SH_MARKETLINE        varchar(4) NULL,
    SH_COMPA_USER        varchar(1) NULL,
    SH_COMPA_DOLLAR      decimal(18,4) NULL,
    SH_FISCALYEAR        int NULL,
    SH_LDOLLARS          decimal(18,4) NULL,
    SH_MDOLLARS          decimal(18,4) NULL,
    SH_HDOLLARS          decimal(18,4) NULL,
    SH_TRANSDATE         datetime NULL,
    SH_PAYROLL_ID        varchar(15) NULL,
    SH_SECTION_TABL      varchar(4) NULL,
    SH_SECTION           varchar(20) NULL,
    SH_GRID_TABL         varchar(4) NULL,
    SH_GRID              varchar(10) NULL,
    SH_PREMIUM           decimal(18,4) NULL,
    SH_TOTAL             decimal(18,4) NULL,
    SH_VGROUP            varchar(4) NULL,
    SH_VSTEP             varchar(4) NULL,
    SH_EDATE2            datetime NULL,
    SH_SALARY2           decimal(18,4) NULL,
    SH_EDATE3            datetime NULL,
    SH_SALARY3           decimal(18,4) NULL,
    SH_EDATE4            datetime NULL,
    SH_SALARY4           decimal(18,4) NULL,
    SH_EDATE1            datetime NULL,
    SH_SALARY1           decimal(18,4) NULL,
    SH_DETAILCODE_TABL   varchar(4) NULL,
    SH_DETAILCODE1       varchar(4) NULL,
    SH_DETAILCODE2       varchar(4) NULL,
    SH_DETAILCODE3       varchar(4) NULL,
    SH_DETAILCODE4       varchar(4) NULL,
    SH_NFAC_SALARY       decimal(18,4) NULL,
    CONSTRAINT PK_HR_SALARY_HISTORY PRIMARY KEY (SH_ID)
)
GO

-- HR_SCHEDULER (class HR_SCHEDULER, HR_SCHEDULER.vb)
CREATE TABLE dbo.HR_SCHEDULER (
    SD_COMPNO     varchar(3) NULL,
    SD_EMPNBR     int NULL,
    SD_EDATE      datetime NULL,
    SD_SUN_HRS    decimal(18,4) NULL,
    SD_MON_HRS    decimal(18,4) NULL,
    SD_TUE_HRS    decimal(18,4) NULL,
    SD_WED_HRS    decimal(18,4) NULL,
    SD_THU_HRS    decimal(18,4) NULL,
    SD_FRI_HRS    decimal(18,4) NULL,
    SD_SAT_HRS    decimal(18,4) NULL,
    SD_LDATE      datetime NULL,
    SD_LTIME      varchar(8) NULL,
    SD_LUSER      varchar(25) NULL,
    SD_COMMENTS   varchar(4000) NULL,
    SD_ID         int IDENTITY(1,1) NOT NULL,
    SD_TDATE      datetime NULL,
    SD_ROTWKS     decimal(18,4) NULL,
    SD_SUN_HRS2   decimal(18,4) NULL,
    SD_MON_HRS2   decimal(18,4) NULL,
    SD_TUE_HRS2   decimal(18,4) NULL,
    SD_WED_HRS2   decimal(18,4) NULL,
    SD_THU_HRS2   decimal(18,4) NULL,
    SD_FRI_HRS2   decimal(18,4) NULL,
    SD_SAT_HRS2   decimal(18,4) NULL,
    SD_SUN_HRS3   decimal(18,4) NULL,
    SD_MON_HRS3   decimal(18,4) NULL,
    SD_TUE_HRS3   decimal(18,4) NULL,
    SD_WED_HRS3   decimal(18,4) NULL,
    SD_THU_HRS3   decimal(18,4) NULL,
    SD_FRI_HRS3   decimal(18,4) NULL,
    SD_SAT_HRS3   decimal(18,4) NULL,
    SD_SUN_HRS4   decimal(18,4) NULL,
    SD_MON_HRS4   decimal(18,4) NULL,
    SD_TUE_HRS4   decimal(18,4) NULL,
    SD_WED_HRS4   decimal(18,4) NULL,
    SD_THU_HRS4   decimal(18,4) NULL,
    SD_FRI_HRS4   decimal(18,4) NULL,
    SD_SAT_HRS4   decimal(18,4) NULL,
    CONSTRAINT PK_HR_SCHEDULER PRIMARY KEY (SD_ID)
)
GO

-- HR_SCHEDULER_DETAIL (class HR_SCHEDULER_DETAIL, HR_SCHEDULER_DETAIL.vb)
CREATE TABLE dbo.HR_SCHEDULER_DETAIL (
    WS_COMPNO    varchar(3) NULL,
    WS_EMPNBR    int NULL,
    WS_FDATE     datetime NULL,
    WS_TDATE     datetime NULL,
    WS_WEEKNO    int NULL,
    WS_CHGDATE   datetime NULL,
    WS_DATE      datetime NULL,
    WS_HRS       decimal(18,4) NULL,
    WS_LDATE     datetime NULL,
    WS_LTIME     varchar(8) NULL,
    WS_LUSER     varchar(25) NULL,
    WS_ID        int IDENTITY(1,1) NOT NULL,
    CONSTRAINT PK_HR_SCHEDULER_DETAIL PRIMARY KEY (WS_ID)
)
GO

-- HR_SECURE_ACCESS (class HR_SECURE_ACCESS, HRDataContextClasses.vb)
CREATE TABLE dbo.HR_SECURE_ACCESS (
    COMPNO         varchar(3) NULL,
    USERID         varchar(25) NULL,
    ID             int IDENTITY(1,1) NOT NULL,
    [FUNCTION]     varchar(100) NULL,
    ACCESSABLE     bit NULL,
    Maintainable   bit NULL,
    CODENAME       varchar(4) NULL,
    LDATE          datetime NULL,
    LTIME          varchar(8) NULL,
    LUSER          varchar(25) NULL,
    CONSTRAINT PK_HR_SECURE_ACCESS PRIMARY KEY (ID)
)
GO

-- HR_SECURE_ATTENDANCE (class HR_SECURE_ATTENDANCE, HR_SECURE_ATTENDANCE.vb)
CREATE TABLE dbo.HR_SECURE_ATTENDANCE (
    ID            int IDENTITY(1,1) NOT NULL,
    USERID        varchar(25) NULL,
    CODENAME      varchar(10) NULL,
    DESCRIPTION   varchar(100) NULL,
    ACCESSABLE    bit NULL,
    CONSTRAINT PK_HR_SECURE_ATTENDANCE PRIMARY KEY (ID)
)
GO

-- HR_SECURE_BASIC (class HR_SECURE_BASIC, HR_SECURE_BASIC.vb)
CREATE TABLE dbo.HR_SECURE_BASIC (
    COMPNO               varchar(3) NULL,
    EMPNBR               int NULL,
    ID                   int IDENTITY(1,1) NOT NULL,
    USERID               varchar(25) NULL,
    USERNAME             varchar(80) NULL,
    PassWord             varchar(30) NULL,
    Empnbr_Based         bit NOT NULL,
    PS_CHGDATE           datetime NULL,
    PS_OLDPW             varchar(30) NULL,
    PS_OLDPW2            varchar(30) NULL,
    PS_OLDPW3            varchar(30) NULL,
    PS_EXPIR_DAYS        int NULL,
    PS_EXPIR_DATE        datetime NULL,
    PS_LAST_EXPIR_DATE   datetime NULL,
    LDATE                datetime NULL,
    LTIME                varchar(8) NULL,
    LUSER                varchar(25) NULL,
    COUNTRY              varchar(10) NULL,
    TS_TPID              int NULL,
    SECURE_TEMPLATE      varchar(30) NULL,
    CONSTRAINT PK_HR_SECURE_BASIC PRIMARY KEY (ID)
)
GO

-- HR_SECURE_FOLLOW_UP (class HR_SECURE_FOLLOW_UP, HR_SECURE_FOLLOW_UP.vb)
CREATE TABLE dbo.HR_SECURE_FOLLOW_UP (
    COMPNO         varchar(3) NULL,
    USERID         varchar(25) NULL,
    ID             int IDENTITY(1,1) NOT NULL,
    TB_NAME        varchar(4) NULL,
    ACCESSABLE     bit NULL,
    MAINTAINABLE   bit NULL,
    CODENAME       varchar(4) NULL,
    LDATE          datetime NULL,
    LTIME          varchar(8) NULL,
    LUSER          varchar(25) NULL,
    DESCRIPTION    varchar(100) NULL,
    CONSTRAINT PK_HR_SECURE_FOLLOW_UP PRIMARY KEY (ID)
)
GO

-- HR_SECURE_FUNCTION (class HR_SECURE_FUNCTION, BRADEZASecureOperations.designer.vb)
CREATE TABLE dbo.HR_SECURE_FUNCTION (
    COMPNO              varchar(3) NULL,
    [FUNCTION]          varchar(100) NULL,
    DEFAULTACCESSABLE   bit NULL,
    ID                  int IDENTITY(1,1) NOT NULL,
    CONSTRAINT PK_HR_SECURE_FUNCTION PRIMARY KEY (ID)
)
GO

-- HR_SETTINGS (class HR_SETTING, BradeZaDataCtx.designer.vb)
CREATE TABLE dbo.HR_SETTINGS (
    HS_ID                   int IDENTITY(1,1) NOT NULL,
    HS_USER                 varchar(25) NULL,
    HS_FUNCORSCREEN         varchar(100) NULL,
    HS_FUNCORSCREEN_VALUE   varchar(50) NULL,
    HS_LDATE                datetime NULL,
    HS_LTIME                varchar(8) NULL,
    HS_LUSER                varchar(25) NULL,
    HS_CHANGEDATE           datetime NULL,
    CONSTRAINT PK_HR_SETTINGS PRIMARY KEY (HS_ID)
)
GO

-- HR_TEMPLATE (class HR_TEMPLATE, HR_TEMPLATE.vb)
CREATE TABLE dbo.HR_TEMPLATE (
    TP_ID             int NOT NULL,
    TP_NAME           nvarchar(25) NULL,
    TP_SHOW_WEEKEND   bit NULL,
    CONSTRAINT PK_HR_TEMPLATE PRIMARY KEY (TP_ID)
)
GO

-- HR_TIMESHEET (class HR_TIMESHEET, HR_TIMESHEET.vb)
CREATE TABLE dbo.HR_TIMESHEET (
    AD_COMPNO             varchar(3) NULL,
    AD_EMPNBR             int NULL,
    AD_DOA                datetime NOT NULL,
    AD_REASON_TABL        varchar(4) NULL,
    AD_REASON             varchar(10) NULL,
    AD_ATT_ID             int IDENTITY(1,1) NOT NULL,
    AD_HRS                decimal(18,4) NULL,
    AD_COMM               ntext NULL,
    AD_CHRGCODE           varchar(15) NULL,
    AD_SHIFT              varchar(4) NULL,
    AD_SUPER              int NULL,
    AD_INCID              bit NOT NULL,
    AD_SEN                bit NOT NULL,
    AD_JOB                varchar(6) NULL,
    AD_SALARY             decimal(18,4) NULL,
    AD_SALCD              varchar(1) NULL,
    AD_DHRS               decimal(18,4) NULL,
    AD_WHRS               decimal(18,4) NULL,
    AD_ORG_TABL           varchar(4) NULL,
    AD_ORG                varchar(4) NULL,
    AD_INDICATOR          bit NOT NULL,
    AD_WCBNBR             varchar(20) NULL,
    AD_FMLA               bit NOT NULL,
    AD_LDATE              datetime NULL,
    AD_LTIME              varchar(8) NULL,
    AD_LUSER              varchar(25) NULL,
    AD_EMELEA             bit NULL,
    AD_POINT              decimal(18,4) NULL,
    AD_UPLOAD             varchar(1) NULL,
    AD_CALCHRS            decimal(18,4) NULL,
    AD_DISCIPLINE_TABL    varchar(4) NULL,
    AD_DISCIPLINE         varchar(20) NULL,
    AD_HRS_REQ            decimal(18,4) NULL,
    AD_APPROVED           varchar(15) NULL,
    AD_PAYROLL_ID         varchar(15) NULL,
    AD_GLNO               varchar(25) NULL,
    AD_PPNBR              int NULL,
    AD_FNAME              varchar(40) NULL,
    AD_SURNAME            varchar(40) NULL,
    AD_PPSTART            datetime NULL,
    AD_PPEND              datetime NULL,
    AD_PROJECT_CODE       varchar(30) NULL,
    AD_MACHINE_NUM        varchar(15) NULL,
    AD_MACHINE_HRS        decimal(18,4) NULL,
    AD_MACHINE_RATE       decimal(18,4) NULL,
    AD_GENERIC_COMMENTS   ntext NULL,
    AD_USERID             varchar(25) NULL,
    AD_TP                 int NOT NULL,
    AD_REPEAT             varchar(8) NULL,
    AD_BANKHRS_EXP        datetime NULL,
    AD_CONSUMED           decimal(18,4) NULL,
    AD_PUNCHIN            datetime NULL,
    AD_PUNCHOUT           datetime NULL,
    AD_REGION_TABL        varchar(4) NULL,
    AD_REGION             varchar(20) NULL,
    CONSTRAINT PK_HR_TIMESHEET PRIMARY KEY (AD_ATT_ID)
)
GO

-- HR_TIMESHEET_ARCHIVE (class HR_TIMESHEET_ARCHIVE, bradeza_data_entity.designer.vb)
CREATE TABLE dbo.HR_TIMESHEET_ARCHIVE (
    AD_COMPNO             varchar(3) NULL,
    AD_EMPNBR             int NULL,
    AD_DOA                datetime NOT NULL,
    AD_REASON_TABL        varchar(4) NULL,
    AD_REASON             varchar(10) NULL,
    AD_ATT_ID             int IDENTITY(1,1) NOT NULL,
    AD_HRS                decimal(18,4) NULL,
    AD_COMM               ntext NULL,
    AD_CHRGCODE           varchar(15) NULL,
    AD_SHIFT              varchar(4) NULL,
    AD_SUPER              int NULL,
    AD_INCID              bit NOT NULL,
    AD_SEN                bit NOT NULL,
    AD_JOB                varchar(6) NULL,
    AD_SALARY             decimal(18,4) NULL,
    AD_SALCD              varchar(1) NULL,
    AD_DHRS               decimal(18,4) NULL,
    AD_WHRS               decimal(18,4) NULL,
    AD_ORG_TABL           varchar(4) NULL,
    AD_ORG                varchar(4) NULL,
    AD_INDICATOR          bit NOT NULL,
    AD_WCBNBR             varchar(20) NULL,
    AD_FMLA               bit NOT NULL,
    AD_LDATE              datetime NULL,
    AD_LTIME              varchar(8) NULL,
    AD_LUSER              varchar(25) NULL,
    AD_EMELEA             bit NULL,
    AD_POINT              decimal(18,4) NULL,
    AD_UPLOAD             varchar(1) NULL,
    AD_CALCHRS            decimal(18,4) NULL,
    AD_DISCIPLINE_TABL    varchar(4) NULL,
    AD_DISCIPLINE         varchar(20) NULL,
    AD_HRS_REQ            decimal(18,4) NULL,
    AD_APPROVED           varchar(15) NULL,
    AD_PAYROLL_ID         varchar(15) NULL,
    AD_GLNO               varchar(25) NULL,
    AD_PPNBR              int NULL,
    AD_FNAME              varchar(40) NULL,
    AD_SURNAME            varchar(40) NULL,
    AD_PPSTART            datetime NULL,
    AD_PPEND              datetime NULL,
    AD_PROJECT_CODE       varchar(30) NULL,
    AD_MACHINE_NUM        varchar(15) NULL,
    AD_MACHINE_HRS        decimal(18,4) NULL,
    AD_MACHINE_RATE       decimal(18,4) NULL,
    AD_GENERIC_COMMENTS   ntext NULL,
    AD_USERID             varchar(25) NULL,
    AD_TP                 int NOT NULL,
    AD_REPEAT             varchar(8) NULL,
    AD_BANKHRS_EXP        datetime NULL,
    AD_CONSUMED           decimal(18,4) NULL,
    AD_PUNCHIN            datetime NULL,
    AD_PUNCHOUT           datetime NULL,
    AD_REGION_TABL        varchar(4) NULL,
    AD_REGION             varchar(20) NULL,
    CONSTRAINT PK_HR_TIMESHEET_ARCHIVE PRIMARY KEY (AD_ATT_ID)
)
GO

-- HR_VACTIMEOFF_REQ (class HR_VACTIMEOFF_REQ, HR_VACTIMEOFF_REQ.vb)
CREATE TABLE dbo.HR_VACTIMEOFF_REQ (
    VT_COMPNO            varchar(3) NULL,
    VT_EMPNBR            int NULL,
    VT_EMPNAME           varchar(40) NULL,
    VT_VACTIME           varchar(1) NULL,
    VT_FROM              datetime NULL,
    VT_TO                datetime NULL,
    VT_REASON_TABL       varchar(4) NULL,
    VT_REASON            varchar(10) NULL,
    VT_HRS               decimal(18,4) NULL,
    VT_ID                int IDENTITY(1,1) NOT NULL,
    VT_EMPCOMM           varchar(2000) NULL,
    VT_VACOUTS           decimal(18,4) NULL,
    VT_SUPER             int NULL,
    VT_SUPERNAME         varchar(40) NULL,
    VT_APPROVED          varchar(15) NULL,
    VT_SUPERCOMM         varchar(2000) NULL,
    VT_EMPEMAIL          varchar(50) NULL,
    VT_SUPEREMAIL        varchar(50) NULL,
    VT_LDATE             datetime NULL,
    VT_LTIME             varchar(8) NULL,
    VT_LUSER             varchar(25) NULL,
    VT_DELFLAG           bit NULL,
    VT_DELDATE           datetime NULL,
    VT_DELUSER           varchar(25) NULL,
    VT_REQDATE           datetime NULL,
    VT_PROCDATE          datetime NULL,
    VT_PAYROLL_ID        varchar(15) NULL,
    VT_GLNO              varchar(25) NULL,
    VT_USERID            varchar(25) NULL,
    VT_INCID             bit NULL,
    VT_SHIFT             varchar(4) NULL,
    VT_CHRGCODE          varchar(15) NULL,
    VT_ADD_REQSTATUS     varchar(50) NULL,
    VT_ADD_COMM          varchar(2000) NULL,
    VT_BANKHRS_EXP       datetime NULL,
    VT_EXCLUDE_HOLIDAY   bit NULL,
    VT_EXCLUDE_WEEKEND   bit NULL,
    VT_ISCANCELED        bit NULL,
    VT_ISWRKLOGGED       bit NULL,
    VT_RULESUMMARY       varchar(2000) NULL,
    VT_FTIME             varchar(8) NULL,
    VT_TTIME             varchar(8) NULL,
    VT_REQID             int NULL,
    VT_ISSCHEDULEREQ     bit NULL,
    VT_TOTHRS            decimal(18,4) NULL,
    VT_DAYSTOTAL         int NULL,
    VT_REQTRACKING       nvarchar(4000) NULL,
    VT_ISLATE            bit NULL,
    VT_PARREQID          int NULL,
    CONSTRAINT PK_HR_VACTIMEOFF_REQ PRIMARY KEY (VT_ID)
)
GO

-- HR_VACTIMEOFF_REQ_ARCHIVE (class HR_VACTIMEOFF_REQ_ARCHIVE, BRADEZASecureOperations.designer.vb)
CREATE TABLE dbo.HR_VACTIMEOFF_REQ_ARCHIVE (
    VT_COMPNO            varchar(3) NULL,
    VT_EMPNBR            int NULL,
    VT_EMPNAME           varchar(40) NULL,
    VT_VACTIME           varchar(1) NULL,
    VT_FROM              datetime NULL,
    VT_TO                datetime NULL,
    VT_REASON_TABL       varchar(4) NULL,
    VT_REASON            varchar(10) NULL,
    VT_HRS               decimal(18,4) NULL,
    VT_ID                int IDENTITY(1,1) NOT NULL,
    VT_EMPCOMM           varchar(2000) NULL,
    VT_VACOUTS           decimal(18,4) NULL,
    VT_SUPER             int NULL,
    VT_SUPERNAME         varchar(40) NULL,
    VT_APPROVED          varchar(15) NULL,
    VT_SUPERCOMM         varchar(2000) NULL,
    VT_EMPEMAIL          varchar(50) NULL,
    VT_SUPEREMAIL        varchar(50) NULL,
    VT_LDATE             datetime NULL,
    VT_LTIME             varchar(8) NULL,
    VT_LUSER             varchar(25) NULL,
    VT_DELFLAG           bit NULL,
    VT_DELDATE           datetime NULL,
    VT_DELUSER           varchar(25) NULL,
    VT_REQDATE           datetime NULL,
    VT_PROCDATE          datetime NULL,
    VT_PAYROLL_ID        varchar(15) NULL,
    VT_GLNO              varchar(25) NULL,
    VT_USERID            varchar(25) NULL,
    VT_INCID             bit NULL,
    VT_SHIFT             varchar(4) NULL,
    VT_CHRGCODE          varchar(15) NULL,
    VT_ADD_REQSTATUS     varchar(50) NULL,
    VT_ADD_COMM          varchar(2000) NULL,
    VT_BANKHRS_EXP       datetime NULL,
    VT_EXCLUDE_HOLIDAY   bit NULL,
    VT_EXCLUDE_WEEKEND   bit NULL,
    VT_ISCANCELED        bit NULL,
    VT_ISWRKLOGGED       bit NULL,
    VT_RULESUMMARY       varchar(2000) NULL,
    VT_FTIME             varchar(8) NULL,
    VT_TTIME             varchar(8) NULL,
    VT_REQID             int NULL,
    VT_ISSCHEDULEREQ     bit NULL,
    VT_TOTHRS            decimal(18,4) NULL,
    VT_DAYSTOTAL         int NULL,
    VT_REQTRACKING       nvarchar(4000) NULL,
    VT_ISLATE            bit NULL,
    VT_PARREQID          int NULL
)
GO

-- HR_VACTIMEOFF_REQ_WRK (class HR_VACTIMEOFF_REQ_WRK, HR_VACTIMEOFF_REQ_WRK.vb)
CREATE TABLE dbo.HR_VACTIMEOFF_REQ_WRK (
    VT_COMPNO          varchar(3) NULL,
    VT_EMPNBR          int NULL,
    VT_EMPNAME         varchar(40) NULL,
    VT_VACTIME         varchar(1) NULL,
    VT_DOR             datetime NULL,
    VT_REASON_TABL     varchar(4) NULL,
    VT_REASON          varchar(10) NULL,
    VT_HRS             decimal(18,4) NULL,
    VT_WRK_ID          int IDENTITY(1,1) NOT NULL,
    VT_REQID           int NOT NULL,
    VT_SUPER           int NULL,
    VT_SUPERNAME       varchar(40) NULL,
    VT_APPROVED        varchar(15) NULL,
    VT_SUPERCOMM       varchar(2000) NULL,
    VT_EMPEMAIL        varchar(50) NULL,
    VT_SUPEREMAIL      varchar(50) NULL,
    VT_LDATE           datetime NULL,
    VT_LTIME           varchar(8) NULL,
    VT_LUSER           varchar(25) NULL,
    VT_REQDATE         datetime NULL,
    VT_USERID          varchar(25) NULL,
    VT_INCID           bit NULL,
    VT_SHIFT           varchar(4) NULL,
    VT_CHRGCODE        varchar(15) NULL,
    VT_ADD_REQSTATUS   varchar(50) NULL,
    VT_FTIME           varchar(8) NULL,
    VT_TTIME           varchar(8) NULL,
    VT_ISSCHEDULEREQ   bit NULL,
    VT_TOTHRS          decimal(18,4) NULL,
    VT_DAYSTOTAL       int NULL,
    VT_ISLATE          bit NULL,
    VT_PARREQID        int NULL,
    CONSTRAINT PK_HR_VACTIMEOFF_REQ_WRK PRIMARY KEY (VT_WRK_ID)
)
GO

-- HR_WEBSERVSECURITY (class HR_WEBSERVSECURITY, BradeZaDataCtx.designer.vb)
CREATE TABLE dbo.HR_WEBSERVSECURITY (
    WS_ID           int IDENTITY(1,1) NOT NULL,
    WS_USERID       varchar(50) NULL,
    WS_TOKEN        nvarchar(100) NULL,
    WS_SESSIONID    nvarchar(200) NULL,
    WS_LOGINTIME    datetime NULL,
    WS_EXPIRYTIME   datetime NULL,
    WS_LUSER        varchar(25) NULL,
    WS_LDATE        datetime NULL,
    WS_LTIME        varchar(8) NULL,
    CONSTRAINT PK_HR_WEBSERVSECURITY PRIMARY KEY (WS_ID)
)
GO

-- Tables that only the project's raw SQL names, with the columns that SQL reads.

-- HRPASDEP: a user's department-security rows (UsersRepository, DropDownLists). PD_DEPT 'ALL'
-- means every department; PD_ORG '-NON'/'-EXE' are special organisations; PD_EXCLEMPNBR and
-- PD_INCLEMPNBR hold comma-separated employee numbers.
CREATE TABLE dbo.HRPASDEP (
    PD_USERID       varchar(25) NULL,
    PD_DEPT         varchar(7) NULL,
    PD_DIV          varchar(4) NULL,
    PD_SECTION      varchar(10) NULL,
    PD_ORG          varchar(4) NULL,
    PD_ADMINBY      varchar(10) NULL,
    PD_EXCLEMPNBR   varchar(4000) NULL,
    PD_INCLEMPNBR   varchar(4000) NULL
)
GO

-- HRGL: GL accounts (PunchInOut.GetGL and the department GL lookups).
CREATE TABLE dbo.HRGL (
    GL_NO      varchar(25) NULL,
    GL_DESCR   varchar(50) NULL
)
GO

-- HR_DEPTGL_MATRIX: the GL accounts a department may charge (PunchInOut).
CREATE TABLE dbo.HR_DEPTGL_MATRIX (
    DG_DEPTNO   varchar(7) NULL,
    DG_GLNO     varchar(25) NULL
)
GO

-- HRATT_MATRIX: the attendance reasons each pay type may use (ESSUtil); AM_PT holds one pay
-- type code or a comma-separated list of them.
CREATE TABLE dbo.HRATT_MATRIX (
    AM_REASON   varchar(10) NULL,
    AM_PT       varchar(1000) NULL
)
GO
