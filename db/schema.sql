-- Schema of the tables that the dynamic EMR page reads and writes.

CREATE TABLE hospital_settings (
    ho_code        varchar(10) PRIMARY KEY,
    ftp_image_path text,          -- image store over FTP, e.g. ftp://host:port
    ftp_user_name  text,
    ftp_password   text,
    web_image_path text           -- the same store over HTTP
);

CREATE TABLE users (
    usc_code varchar(20) PRIMARY KEY,
    usc_name text NOT NULL,
    ho_code  varchar(10) NOT NULL REFERENCES hospital_settings
);

CREATE TABLE user_rights (
    usc_code      varchar(20) NOT NULL REFERENCES users,
    menu_uniqueid varchar(50) NOT NULL,
    ho_code       varchar(10) NOT NULL,
    can_add       boolean NOT NULL DEFAULT false,
    can_edit      boolean NOT NULL DEFAULT false,
    PRIMARY KEY (usc_code, menu_uniqueid, ho_code)
);

CREATE TABLE doctors (
    do_code varchar(20) PRIMARY KEY,
    do_name text NOT NULL,
    ho_code varchar(10) NOT NULL
);

CREATE TABLE doctor_settings (
    do_code            varchar(20) PRIMARY KEY REFERENCES doctors,
    load_prev_dyn_data boolean NOT NULL DEFAULT false  -- a new OP visit starts from the last visit's entry
);

CREATE TABLE patients (
    pt_no      varchar(20) PRIMARY KEY,
    pt_name    text NOT NULL,
    pt_gender  char(1),
    pt_dob     date,
    pt_address text
);

CREATE TABLE op_visits (
    vsc_slno   varchar(20) PRIMARY KEY,
    pt_no      varchar(20) NOT NULL REFERENCES patients,
    do_code    varchar(20) NOT NULL REFERENCES doctors,
    vsc_date   date NOT NULL,
    vsc_status char(1) NOT NULL DEFAULT 'P',  -- P pending, C consulted, X closed (no longer editable)
    reconsult  char(1) NOT NULL DEFAULT 'N',  -- Y while a reconsultation is pending
    rslt_ready char(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE ip_admissions (
    ip_no      varchar(20) PRIMARY KEY,
    pt_no      varchar(20) NOT NULL REFERENCES patients,
    do_code    varchar(20) NOT NULL REFERENCES doctors,
    admit_date timestamp NOT NULL,
    ward       text
);

CREATE TABLE ip_discharges (
    ip_no    varchar(20) PRIMARY KEY REFERENCES ip_admissions,
    dis_date timestamp NOT NULL
);

CREATE TABLE intake_output (
    io_slno serial PRIMARY KEY,
    ip_no   varchar(20) NOT NULL REFERENCES ip_admissions,
    io_time timestamp NOT NULL,
    io_type char(1) NOT NULL CHECK (io_type IN ('I', 'D')),  -- I intake, D drainage
    io_qty  numeric NOT NULL
);

CREATE TABLE patient_scan_paths (
    pt_no             varchar(20) PRIMARY KEY REFERENCES patients,
    sfc_ftppath       text,
    sfc_ftppathusname text,
    sfc_ftppathpwd    text
);

-- A form type (EDN_TYPE); its definition is a tree of nodes, each with its control.
CREATE TABLE emr_forms (
    emc_code       varchar(30) PRIMARY KEY,
    emc_desc       text,
    emc_type       char(1),                          -- O out-patient, I in-patient, else other
    emc_parentform varchar(30) REFERENCES emr_forms  -- the prior form whose entries this one shows
);

CREATE TABLE emr_dynamic_nodes (
    edn_slno         serial PRIMARY KEY,
    edn_type         varchar(30) NOT NULL REFERENCES emr_forms,
    edc_desc         text,
    edn_order        integer NOT NULL DEFAULT 0,
    edn_parentslno   integer REFERENCES emr_dynamic_nodes,
    edn_templateslno integer REFERENCES emr_dynamic_nodes  -- the summary box this field feeds
);

CREATE TABLE emr_dynamic_controls (
    edn_slno          integer PRIMARY KEY REFERENCES emr_dynamic_nodes,
    edc_controltype   varchar(30),  -- NULL for the PageStartFor_<type> row
    edc_controldata   text,         -- default or options; the action on the PageStartFor row
    edc_controlstyle  text,
    edc_controlscript text,
    edc_mandatory     char(1) NOT NULL DEFAULT 'N',
    edc_repkey        text          -- the page name (menu unique id) on the PageStartFor row
);

CREATE TABLE emr_entries (
    icn_slno    serial PRIMARY KEY,
    opn_key     serial UNIQUE,
    edn_type    varchar(30) NOT NULL REFERENCES emr_forms,
    form_action text NOT NULL,
    opip        varchar(2),
    pt_no       varchar(20) NOT NULL,
    vsc_slno    varchar(20),
    ip_no       varchar(20),
    do_code     varchar(20),
    usc_code    varchar(20),
    ho_code     varchar(10),
    icd_entdate timestamp NOT NULL,
    cv_slno     text,
    trans_slno  text,
    pd_code     text,
    saved_on    timestamp NOT NULL DEFAULT now()
);

CREATE TABLE emr_entry_data (
    icn_slno     integer NOT NULL REFERENCES emr_entries,
    edn_slno     integer,
    icc_data     text,
    control_indx integer
);

-- Earlier versions of an entry, kept when it is saved again.
CREATE TABLE emr_entry_log (
    log_slno    serial PRIMARY KEY,
    icn_slno    integer NOT NULL REFERENCES emr_entries,
    do_code     varchar(20),
    usc_code    varchar(20),
    icd_entdate timestamp,
    log_date    timestamp NOT NULL  -- when that version was saved
);

CREATE TABLE emr_entry_log_data (
    log_slno     integer NOT NULL REFERENCES emr_entry_log,
    edn_slno     integer,
    icc_data     text,
    control_indx integer
);
