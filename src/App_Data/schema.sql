-- Schema and seed data of the radiology module's tables. Loading it again resets the data.
DROP TABLE IF EXISTS hospital, multi_hospital, module, outlet, bill_counter, radiology_parameter, menu, user_menu;

CREATE TABLE hospital (
    ho_code varchar(10) PRIMARY KEY,
    hospital_name text NOT NULL,
    hospital_address1 text NOT NULL DEFAULT '',
    hospital_address2 text NOT NULL DEFAULT '',
    hospital_address3 text NOT NULL DEFAULT '',
    hospital_address4 text NOT NULL DEFAULT '',
    central_hospital boolean NOT NULL DEFAULT false,
    user_login_validity_intervel integer NOT NULL DEFAULT 20  -- minutes between the alerts control's pings
);

CREATE TABLE multi_hospital (
    mh_code varchar(10) PRIMARY KEY,
    multihospitalname text NOT NULL,
    multiaddress1 text, multiaddress2 text, multiaddress3 text, multiaddress4 text
);

CREATE TABLE module (modl_code varchar(5) PRIMARY KEY, modl_name text);

CREATE TABLE outlet (
    ou_code varchar(10) PRIMARY KEY,
    ho_code varchar(10) NOT NULL,
    ou_name text NOT NULL,
    radiology_default char(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE bill_counter (
    bc_code varchar(10) PRIMARY KEY,
    ou_code varchar(10) NOT NULL,
    bcc_desc text NOT NULL,
    lbc_counter varchar(10)
);

CREATE TABLE radiology_parameter (
    ho_code varchar(10),
    ou_code varchar(10),
    order_acceptence_requ_result_entry char(1) NOT NULL DEFAULT 'Y',
    PRIMARY KEY (ho_code, ou_code)
);

-- menu_type: TM top menu, MM left menu. wmc_toolbutton 'Y' puts a left-menu row on the toolbar.
CREATE TABLE menu (
    menuid integer PRIMARY KEY,
    menuname text NOT NULL,
    menuurl text NOT NULL,
    module varchar(5) NOT NULL,
    menu_type varchar(2) NOT NULL,
    cmenu_uniqueid text,
    menugroupid integer NOT NULL DEFAULT 0,
    menugroup text,
    reportcode integer NOT NULL DEFAULT 0,
    wmc_toolbutton char(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE user_menu (
    ho_code varchar(10),
    user_code varchar(20),
    menuid integer REFERENCES menu,
    PRIMARY KEY (ho_code, user_code, menuid)
);

INSERT INTO hospital VALUES ('H01', 'City General Hospital', '12 Main Street', '  ', 'Riverside', 'North District', false, 20);
INSERT INTO multi_hospital VALUES ('H01', 'City Hospitals Group', 'Ward 4', NULL, 'City,', NULL);
INSERT INTO module VALUES ('RD', 'Radiology Management');
INSERT INTO outlet VALUES ('OU1', 'H01', 'Radiology', 'Y'), ('OU2', 'H01', 'Pharmacy', 'N');
INSERT INTO bill_counter VALUES ('BC1', 'OU1', 'Radiology Counter', NULL), ('BC2', 'OU2', 'Pharmacy Counter', 'C2');
INSERT INTO radiology_parameter VALUES ('H01', 'OU1', 'N');
INSERT INTO menu VALUES
    (1, 'Order Accept', 'OrderAccept.aspx', 'RD', 'TM', 'ORDERACCEPT', 0, NULL, 0, 'N'),
    (2, 'Result Entry', 'ResultEntry.aspx?Mode=1', 'RD', 'TM', 'RESULTENTRY', 0, NULL, 0, 'N'),
    (3, 'Radiology Worklist For All Modalities And Rooms', 'Worklist.aspx', 'RD', 'TM', NULL, 0, NULL, 0, 'N'),
    (11, 'Patient Registration', 'Registration.aspx', 'RD', 'MM', NULL, 1, 'Transactions', 0, 'Y'),
    (12, 'Film Issue', 'FilmIssue.aspx', 'RD', 'MM', NULL, 1, 'Transactions', 0, 'N'),
    (21, 'Daily Report', 'Report.aspx?Type=D', 'RD', 'MM', NULL, 2, 'Reports', 5, 'N'),
    (22, 'Image Viewer', 'Viewer.aspx?ExtUrl=1', 'RD', 'MM', NULL, 2, 'Reports', 0, 'N');
INSERT INTO user_menu SELECT 'H01', 'U01', menuid FROM menu;
