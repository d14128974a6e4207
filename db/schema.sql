-- The tables and columns that the portal's print preview and login read.
CREATE TABLE Hospital (HospitalName varchar(100) NOT NULL, HospitalAddress1 varchar(100), HospitalAddress2 varchar(100),
    HospitalAddress3 varchar(100), HospitalAddress4 varchar(100), HospitalPhone varchar(30), HospitalEmail varchar(100),
    CentralHospital boolean NOT NULL DEFAULT false);
CREATE TABLE HospitalSettings (TimeformatCAS varchar(2) NOT NULL, AppointmentMode integer NOT NULL);
CREATE TABLE MultiHospital (MH_Code varchar(10) PRIMARY KEY, MultiHospitalName varchar(100) NOT NULL,
    MultiAddress1 varchar(100), MultiAddress2 varchar(100), MultiAddress3 varchar(100), MultiAddress4 varchar(100));
CREATE TABLE PortalUser (PUC_CODE integer PRIMARY KEY, PUC_NAME varchar(100), PUC_LOGINID varchar(50) UNIQUE NOT NULL,
    PUC_PASSWORD varchar(50) NOT NULL);
CREATE TABLE Doctor (DOC_CODE varchar(10) PRIMARY KEY, DOC_NAME varchar(100) NOT NULL);
CREATE TABLE Speciality (SPC_CODE varchar(10) PRIMARY KEY, SPC_DESC varchar(100) NOT NULL);
CREATE TABLE OPDType (OPDC_HospitalCode varchar(10), OPDC_Code varchar(10), OPDC_DESC varchar(100),
    PRIMARY KEY (OPDC_HospitalCode, OPDC_Code));
CREATE TABLE AppointmentBooking (ApBk_Serial integer, ApBk_LocalHospitalCode varchar(10), ApBk_PtName varchar(100) NOT NULL,
    ApBk_PtNo varchar(20), APBK_APPDATE date NOT NULL, ApBk_AppFrom timestamp, TIMESLOT timestamp, APN_SERIALNO integer,
    ApBk_AppStandBy char(1) NOT NULL DEFAULT 'N', ApBk_APPTOKEN varchar(20) NOT NULL, ApBk_DocCode varchar(10) NOT NULL REFERENCES Doctor,
    ApBk_PTMobile varchar(20), ApBk_SpcCode varchar(10) REFERENCES Speciality, OPDTypeCode varchar(10),
    ADC_CONSULTFEE char(1) NOT NULL DEFAULT 'N', RPC_SLNO integer,
    ApBk_PortalUserCode integer REFERENCES PortalUser, PRIMARY KEY (ApBk_Serial, ApBk_LocalHospitalCode));
CREATE TABLE ReceiptDetail (RPC_SLNO integer NOT NULL, RP_NO varchar(20) NOT NULL, PDC_DESC varchar(100), NETFEE numeric(12, 2) NOT NULL);
