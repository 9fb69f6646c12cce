-- The pharmacy store's tables that the Cancel Purchase Order page reads and writes.
CREATE TABLE IF NOT EXISTS SUPPLIER (
    SU_CODE  VARCHAR(10) PRIMARY KEY,
    SUC_NAME VARCHAR(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS PURCHASE_ORDER (
    POC_SLNO       SERIAL PRIMARY KEY,
    ST_CODE        VARCHAR(10) NOT NULL,               -- store counter
    PO_NO          VARCHAR(6) NOT NULL,                -- six digits, zero-padded
    POD_DATE       TIMESTAMP NOT NULL,
    SU_CODE        VARCHAR(10) NOT NULL REFERENCES SUPPLIER,
    PON_AMOUNT     NUMERIC(14, 4) NOT NULL DEFAULT 0,
    GRN_NOS        INTEGER NOT NULL DEFAULT 0,         -- 1: partly received
    REJECTED       CHAR(1) NOT NULL DEFAULT 'N',       -- 'Y' or 'N'
    PO_APPR_USR    VARCHAR(20) NOT NULL DEFAULT '',    -- approver, empty until approved
    PO_CANCEL      CHAR(1),                            -- 'Y' when cancelled
    PO_CLOSE       CHAR(1),                            -- 'Y' when closed
    PO_REASON      VARCHAR(30),
    PO_CANCEL_USR  VARCHAR(20),
    PO_CANCEL_DATE TIMESTAMP
);

CREATE TABLE IF NOT EXISTS HOSPITAL_PARAM (
    HP_DECIMALS INTEGER NOT NULL                       -- decimals of amounts
);
INSERT INTO HOSPITAL_PARAM (HP_DECIMALS) SELECT 2 WHERE NOT EXISTS (SELECT 1 FROM HOSPITAL_PARAM);
