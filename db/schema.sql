-- The CSSD consumption and return page's tables (PostgreSQL).

CREATE TABLE patient (
    ptno          varchar(10) PRIMARY KEY,  -- 'PT' and six digits
    ptfullname    varchar(100) NOT NULL,
    ptgender      char(1) NOT NULL,         -- M or F
    ptdob         date NOT NULL,
    ptmobile      varchar(25),
    ptemail       varchar(70),
    ptnationality varchar(20)
);

CREATE TABLE financial_year (
    fy_code  varchar(10) PRIMARY KEY,
    fy_start date NOT NULL,
    fy_end   date NOT NULL
);

CREATE TABLE tax (
    tx_code    varchar(10) PRIMARY KEY,
    txn_salper numeric(6,2) NOT NULL
);

CREATE TABLE item_category (
    mcc_code      varchar(10) PRIMARY KEY,
    mcc_name      varchar(50) NOT NULL,
    mcc_stockable char(1) NOT NULL
);

CREATE TABLE item (
    it_code       varchar(20) PRIMARY KEY,
    it_name       varchar(100) NOT NULL,
    mcc_code      varchar(10) NOT NULL REFERENCES item_category,
    it_returnable char(1) NOT NULL DEFAULT 'N',  -- Y: goes back to stock after use
    it_batchrqd   char(1) NOT NULL DEFAULT 'N',
    tx_code       varchar(10) NOT NULL REFERENCES tax
);

-- Stock per outlet, item, batch and source document.
CREATE TABLE stock (
    ou_code         varchar(10) NOT NULL,
    it_code         varchar(20) NOT NULL REFERENCES item,
    itc_batchno     varchar(30) NOT NULL,
    itd_docdt       date NOT NULL,
    itc_docno       varchar(20) NOT NULL,
    itc_doctype     varchar(5) NOT NULL,
    itc_slno        integer NOT NULL,
    itd_expdate     date NOT NULL,
    itn_mrp         numeric(12,2) NOT NULL,
    itc_mrptype     char(1),
    itn_originalmrp numeric(12,2),
    itn_pack        integer NOT NULL DEFAULT 1,
    itc_purtype     varchar(5),
    itn_qty         numeric NOT NULL,
    itn_prate       numeric(12,2) NOT NULL,
    itn_strip       integer NOT NULL DEFAULT 1,
    su_code         varchar(10),
    PRIMARY KEY (ou_code, it_code, itc_batchno, itc_docno, itc_doctype, itc_slno)
);

-- A kit production document: its kit's stock row has the document's number as itc_docno.
CREATE TABLE kit_production (
    ou_code   varchar(10) NOT NULL,
    pr_docno  varchar(20) NOT NULL,
    pr_docdt  date NOT NULL,
    it_code   varchar(20) NOT NULL REFERENCES item,
    pr_qty    numeric NOT NULL,
    PRIMARY KEY (ou_code, pr_docno)
);

-- Its lines: each component's own stock row and its quantity per kit.
CREATE TABLE kit_production_line (
    ou_code     varchar(10) NOT NULL,
    pr_docno    varchar(20) NOT NULL,
    prl_slno    integer NOT NULL,
    it_code     varchar(20) NOT NULL,
    itc_batchno varchar(30) NOT NULL,
    itc_docno   varchar(20) NOT NULL,
    itc_doctype varchar(5) NOT NULL,
    itc_slno    integer NOT NULL,
    prl_qty     numeric NOT NULL,
    PRIMARY KEY (ou_code, pr_docno, prl_slno),
    FOREIGN KEY (ou_code, pr_docno) REFERENCES kit_production,
    FOREIGN KEY (ou_code, it_code, itc_batchno, itc_docno, itc_doctype, itc_slno) REFERENCES stock
);

-- The consumption and return document: numbered per outlet and financial year.
CREATE TABLE cssd_return (
    ou_code         varchar(10) NOT NULL,
    fy_code         varchar(10) NOT NULL REFERENCES financial_year,
    cr_docno        integer NOT NULL,
    cr_docdt        timestamp NOT NULL,
    ptno            varchar(10) NOT NULL REFERENCES patient,
    ho_code         varchar(10),
    user_code       varchar(20),
    cr_product_rate numeric(12,2),
    PRIMARY KEY (ou_code, fy_code, cr_docno)
);

CREATE TABLE cssd_return_line (
    ou_code        varchar(10) NOT NULL,
    fy_code        varchar(10) NOT NULL,
    cr_docno       integer NOT NULL,
    crl_slno       integer NOT NULL,
    it_code        varchar(20) NOT NULL,
    itc_batchno    varchar(30) NOT NULL,
    itc_docno      varchar(20) NOT NULL,
    itc_doctype    varchar(5) NOT NULL,
    itc_slno       integer NOT NULL,
    itd_docdt      date,
    itd_expdate    date,
    crl_qty        numeric NOT NULL,
    crl_returnable char(1) NOT NULL,  -- Y: back to stock; N: the kit, consumed
    itn_mrp        numeric(12,2),
    itn_prate      numeric(12,2),
    crl_amount     numeric(12,2),
    crl_remarks    varchar(200),
    PRIMARY KEY (ou_code, fy_code, cr_docno, crl_slno),
    FOREIGN KEY (ou_code, fy_code, cr_docno) REFERENCES cssd_return
);
