-- A small sample: one hospital with its settings, two local hospitals for central mode, two portal users and their bookings.
INSERT INTO Hospital VALUES ('CITY GENERAL HOSPITAL', 'main road', 'north block', '', 'springfield', '0123 456789', 'info@citygeneral.test', false);
INSERT INTO HospitalSettings VALUES ('12', 0);
INSERT INTO MultiHospital VALUES ('MH1', 'RIVERSIDE CLINIC', 'river lane', NULL, 'eastside', NULL),
    ('MH2', 'HILLTOP CLINIC', 'hill road', 'west end', NULL, NULL);
INSERT INTO PortalUser VALUES (1, 'Portal Desk', 'portal', 'portal123'), (2, 'Ward Desk', 'ward', 'ward123');
INSERT INTO Doctor VALUES ('D1', 'Anna Grey'), ('D2', 'Ravi Menon');
INSERT INTO Speciality VALUES ('S1', 'Cardiology');
INSERT INTO OPDType VALUES ('MH1', 'NEW', 'New Visit');
INSERT INTO AppointmentBooking VALUES
    (1001, 'MH1', 'John Smith', 'P0001', '2026-12-20', '2026-12-20 14:30', NULL, 5, 'N', 'T05', 'D1', '5550101', 'S1', 'NEW', 'Y', 1, 1),
    (1002, 'MH1', 'Mary Jones', 'P0002', '2026-12-21', NULL, '2026-12-21 10:15', 6, 'Y', 'T06', 'D2', NULL, NULL, NULL, 'Y', NULL, 1),
    (1003, 'MH2', 'Peter Brown', NULL, '2026-12-22', NULL, NULL, 7, 'N', 'T07', 'D1', '5550103', 'S1', NULL, 'N', NULL, 1),
    (1004, 'MH1', 'Anne Ward', 'P0004', '2026-12-23', NULL, NULL, 8, 'N', 'T08', 'D2', NULL, NULL, NULL, 'N', NULL, 2);
INSERT INTO ReceiptDetail VALUES (1, 'RC-77', 'Consultation Fee', 300), (1, 'RC-77', 'Registration Fee', 50.5);
