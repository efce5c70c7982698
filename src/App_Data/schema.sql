-- Tables that the Work List Status page reads, in their plainest working form.
CREATE TABLE IF NOT EXISTS lab_worklist_test (
    ho_code         varchar(20) NOT NULL,
    outlet_code     varchar(20) NOT NULL,
    worklist_date   date NOT NULL,
    workgroup_code  varchar(20),
    patient_type    varchar(20),
    pg_code         varchar(20),
    tsc_worklistno  varchar(30),
    mhc_alias       varchar(30),
    smc_slno        varchar(30),
    bmd_coll        timestamp,
    pt_no           varchar(30),
    ptc_name        varchar(200),
    pdc_desc        varchar(200),
    result          varchar(200),
    bm_no           varchar(30),
    bmd_date        timestamp,
    ip_no           varchar(30),
    bmc_ipop        char(1),
    tsc_entered     char(1),
    tsc_checked     char(1)
);

CREATE TABLE IF NOT EXISTS procedure_group (
    pg_code   varchar(20) PRIMARY KEY,
    pgc_desc  varchar(100) NOT NULL,
    module    varchar(20)
);

CREATE TABLE IF NOT EXISTS lab_parameter (
    ho_code    varchar(20) PRIMARY KEY,
    back_days  integer NOT NULL
);
