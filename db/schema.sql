-- The tables that the Pickup Ticket page reads and writes, and the settings rows it needs.
-- The rest of the CRM's data (hospital, users, rights, patients, doctors, tickets) is loaded
-- after this file; stubs/data.sql holds a sample of it.

create table hospital (
    mh_code      char(2) primary key,
    mhc_desc     varchar(100) not null,
    mhc_central  char(1) not null default 'N'
);

create table users (
    us_code    varchar(20) primary key,
    usc_name   varchar(100) not null,
    usc_email  varchar(100),
    mh_code    char(2) references hospital
);

-- The hospitals (business units) that a user of a central hospital may work for.
create table user_hospital (
    us_code  varchar(20) references users,
    mh_code  char(2) references hospital,
    primary key (us_code, mh_code)
);

-- A user's rights: one row a right (CMENU_UNIQUEID) in a module of a hospital.
create table crm_menu (
    mh_code         char(2) references hospital,
    us_code         varchar(20) references users,
    cmenu_module    varchar(10) not null,
    cmenu_uniqueid  varchar(60) not null,
    primary key (mh_code, us_code, cmenu_module, cmenu_uniqueid)
);

-- Groups of the ticket routing; each group has its departments, natures of issue and agents.
create table crm_subgroup (
    sg_code     integer primary key,
    sgc_desc    varchar(100) not null,
    sgc_status  char(1) not null default 'Y',
    gr_code     integer
);

create table crm_department (
    gr_code   integer primary key,
    grc_desc  varchar(100) not null,
    sg_code   integer not null references crm_subgroup
);

create table crm_nature (
    pfop_slno   integer primary key,
    pfc_option  varchar(100) not null,
    sg_code     integer not null references crm_subgroup
);

create table crm_agent (
    sg_code  integer references crm_subgroup,
    us_code  varchar(20) references users,
    primary key (sg_code, us_code)
);

create table crm_priority (
    cp_code       integer primary key,
    cpc_priority  varchar(50) not null
);

create table crm_status (
    tsc_id      integer primary key,
    tsc_status  varchar(50) not null
);

create table crm_request_type (
    cr_code   integer primary key,
    crc_desc  varchar(100) not null
);

create table patient (
    pt_no     varchar(20) primary key,
    ptc_name  varchar(100) not null
);

create table doctor (
    doc_code  integer primary key,
    doc_name  varchar(100) not null
);

-- Ticket numbers are the hospital code and 8 digits.
create table crm_ticket (
    ct_slno            varchar(10) primary key,
    mh_code            char(2) not null references hospital,
    pt_no              varchar(20) references patient,
    ctc_name           varchar(100),
    ctc_mobile         varchar(20),
    ctc_gender         char(1) not null default 'M',
    ctn_yearage        integer not null default 0,
    ctn_monthage       integer not null default 0,
    ctn_dayage         integer not null default 0,
    ctd_lastvisitdate  timestamp,
    doc_code           integer references doctor,
    cr_code            integer references crm_request_type,
    tsc_subject        varchar(250),
    tsc_detail         text,
    sg_code            integer references crm_subgroup,
    gr_code            integer references crm_department,
    pfop_slno          integer references crm_nature,
    tsc_id             integer references crm_status,
    cp_code            integer references crm_priority,
    ctc_agentuscode    varchar(20) references users,
    tsd_date           timestamp not null default now(),
    us_code            varchar(20) references users,
    tsd_updatedate     timestamp,
    tsc_cancel         char(1) not null default 'N',
    tsc_canceluscode   varchar(20) references users,
    tsd_canceldate     timestamp
);

create table crm_ticket_notes (
    cn_nid             serial primary key,
    ct_slno            varchar(10) not null references crm_ticket,
    cnc_notes          text not null,
    us_code            varchar(20) references users,
    cnd_posteddate     timestamp not null default now(),
    cnc_cancel         char(1) not null default 'N',
    cnc_canceluscode   varchar(20) references users
);

create table crm_ticket_attachment (
    ca_slno        serial primary key,
    ct_slno        varchar(10) not null references crm_ticket,
    cac_filename   varchar(250) not null,
    cac_filetype   varchar(10),
    cad_eddate     timestamp not null default now()
);

-- Where a patient's scanned files are kept, where it differs from the hospital settings.
create table patient_scanned_path (
    pt_no              varchar(20) primary key references patient,
    sfc_ftppath        varchar(250),
    sfc_ftppathusname  varchar(100),
    sfc_ftppathpwd     varchar(100),
    sfc_httppath       varchar(250)
);

create table app_settings (
    setting_key    varchar(60) primary key,
    setting_value  varchar(250) not null
);

-- The attachment store: an FTP server for uploads, the same folder served over HTTP for links.
insert into app_settings (setting_key, setting_value) values
    ('DocumentFileTypes', 'pdf,png,jpg,jpeg,gif,doc,docx,xls,xlsx'),
    ('FtpImagePath', 'ftp://127.0.0.1:2121'),
    ('FtpUserName', 'crmftp'),
    ('FtpPassword', 'crmftp'),
    ('WebImagePath', 'http://127.0.0.1:8080/store');
