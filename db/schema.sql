-- The lab portal's tables, as the results page and its sign-in read and write them.
CREATE TABLE REF_HOSPITAL (
    RH_CODE  varchar(10) PRIMARY KEY,
    RHC_DESC varchar(100) NOT NULL
);

CREATE TABLE LP_USER (
    LPC_USCODE       varchar(20) PRIMARY KEY,
    LPC_PASSWORD     varchar(50) NOT NULL,
    LPC_USERTYPE     varchar(3) NOT NULL,              -- SUP: a lab user; any other: a referring hospital's user
    LPC_RHCODE       varchar(10) NOT NULL DEFAULT '',  -- the hospital of a hospital user
    LPC_LABDUPLPRINT char(1) NOT NULL DEFAULT 'N'      -- Y: may print a result again
);

-- One test of a bill: a lab result (RES_TYPE LAB) or a radiology result (RAD, by its SCAN_NO).
CREATE TABLE LP_RESULT (
    BMC_SLNO     varchar(20) NOT NULL,
    BMC_CNT      varchar(5) NOT NULL DEFAULT '1',
    BILLNO       varchar(20) NOT NULL,
    RH_CODE      varchar(10) NOT NULL REFERENCES REF_HOSPITAL,
    PATIENT_NAME varchar(100) NOT NULL,
    PD_CODE      varchar(10) NOT NULL,
    PDSUBCODE    varchar(10) NOT NULL DEFAULT '',
    TEST_NAME    varchar(100) NOT NULL,
    PG_CODE      varchar(10) NOT NULL DEFAULT '',
    SCAN_NO      varchar(20) NOT NULL DEFAULT '',
    RES_TYPE     varchar(3) NOT NULL,
    PDC_REPTYPE  varchar(3) NOT NULL DEFAULT '',
    SMC_SLNO     varchar(20) NOT NULL DEFAULT '',
    CHEKUSCODE   varchar(20) NOT NULL DEFAULT '',
    RES_DATE     date NOT NULL,
    PRINT_STAT   char(1) NOT NULL DEFAULT 'N',
    PRIMARY KEY (BMC_SLNO, BMC_CNT, PD_CODE, PDSUBCODE)
);
