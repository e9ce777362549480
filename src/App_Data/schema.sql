-- The tables that the donor registration page reads and writes, with a few rows for each list.
CREATE TABLE salutation (sacode varchar(10) PRIMARY KEY, saalias varchar(30) NOT NULL, active char(1) NOT NULL);
INSERT INTO salutation VALUES ('MR', 'Mr.', 'Y'), ('MRS', 'Mrs.', 'Y'), ('MS', 'Ms.', 'Y'), ('DR', 'Dr.', 'Y'), ('REV', 'Rev.', 'N');

CREATE TABLE nationality (nc_code varchar(10) PRIMARY KEY, ncc_nation varchar(50) NOT NULL);
INSERT INTO nationality VALUES ('IN', 'Indian'), ('OM', 'Omani'), ('GB', 'British'), ('PH', 'Filipino');

CREATE TABLE region (rg_code varchar(10) PRIMARY KEY, rgc_desc varchar(50) NOT NULL);
INSERT INTO region VALUES ('IN', 'India'), ('OM', 'Oman'), ('GB', 'United Kingdom'), ('PH', 'Philippines');

CREATE TABLE occupation (occupationcode varchar(10) PRIMARY KEY, occupationname varchar(50) NOT NULL);
INSERT INTO occupation VALUES ('ENG', 'Engineer'), ('TCH', 'Teacher'), ('NUR', 'Nurse'), ('STU', 'Student');

CREATE TABLE patient (
    ptno varchar(20) PRIMARY KEY, salutationcode varchar(10), ptc_ptname varchar(40) NOT NULL, ptc_sex char(1), ptd_dob date,
    ptc_loadd1 varchar(40), ptc_loadd2 varchar(40), ptc_loadd3 varchar(40), nationalcode varchar(10), organisationcode varchar(10),
    ptc_mobile varchar(30), ptc_email varchar(60), regioncode varchar(10));
INSERT INTO patient VALUES
    ('P1001', 'MRS', 'Anita Rao', 'F', '1985-04-23', '12 Lake Road', 'Ward 4', 'Near the park', 'IN', 'TCH', '9876543210', 'anita@example.com', 'IN'),
    ('P1002', 'MR', 'Salim Al Harthy', 'M', '1990-11-02', 'Villa 7', 'Street 18', NULL, 'OM', 'ENG', '96812345', NULL, 'OM');

CREATE TABLE bloodbank_parameters (bsn_minage integer NOT NULL, bsn_weight integer NOT NULL);
INSERT INTO bloodbank_parameters VALUES (18, 50);

CREATE TABLE blood_donor (
    id serial PRIMARY KEY, donorname varchar(40) NOT NULL, salutation varchar(10), gender varchar(1), dob date, address1 varchar(40), street_add2 varchar(40),
    location_add3 varchar(40), city_add4 varchar(50), nationality varchar(10), occupation varchar(10), mobile varchar(30), weight numeric,
    email varchar(60), portaluser varchar(50), multihospitalcode varchar(10), patientid varchar(20), memberid varchar(20),
    portalusercode varchar(20) NOT NULL, registeredon timestamp NOT NULL DEFAULT now());
