-- The portal's tables that the payment page reads.
CREATE TABLE specialties (
    spc_code varchar(10) PRIMARY KEY,
    spc_desc varchar(100)
);

CREATE TABLE doctors (
    doc_code varchar(10) PRIMARY KEY,
    doc_name varchar(100),
    spc_code varchar(10) REFERENCES specialties
);

CREATE TABLE portal_users (
    pun_slno integer PRIMARY KEY,
    puc_email varchar(100),
    puc_mobile varchar(20)
);

-- pgc_usedfor: P for the patient portal
CREATE TABLE pay_gateways (
    pg_slno integer PRIMARY KEY,
    mh_code varchar(10) NOT NULL,
    pgc_merchantkey varchar(100),
    pgc_hashkey varchar(100),
    pgc_senturl varchar(200),
    pgc_successurl varchar(200),
    pgc_failureurl varchar(200),
    pgc_serviceprovider varchar(50),
    pgc_usedfor char(1) NOT NULL
);

-- psc_regcode is null where the hospital charges no registration fee
CREATE TABLE portal_settings (
    mh_code varchar(10) PRIMARY KEY,
    psc_paygatewayname varchar(50),
    pg_slno integer REFERENCES pay_gateways,
    psn_appamount numeric(10, 2),
    psc_regcode varchar(10),
    psn_regfee numeric(10, 2)
);

-- appointmentmode 0: by time slot; otherwise by token
CREATE TABLE hospital_settings (
    appointmentmode integer NOT NULL
);

-- apbk_ptno is null for a patient not yet registered; apbk_status S: scheduled; pun_slno: the portal user who booked
CREATE TABLE appointment_bookings (
    apbk_slno varchar(20) NOT NULL,
    mh_code varchar(10) NOT NULL,
    apbk_ptno varchar(20),
    apbk_ptname varchar(100),
    dob date,
    sex varchar(10),
    apbk_ptaddress varchar(200),
    doc_code varchar(10) REFERENCES doctors,
    apbk_appdate date,
    apbk_appfrom timestamp,
    apbk_apptoken integer,
    apbk_status char(1) NOT NULL,
    pun_slno integer REFERENCES portal_users,
    PRIMARY KEY (apbk_slno, mh_code)
);
