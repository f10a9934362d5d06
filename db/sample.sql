-- Sample data for the README: one hospital whose image store is on this machine, two users (U01 with
-- Add and Edit rights, U02 without), two doctors, patients with OP visits and IP admissions (P002's is
-- discharged), today's intake/output, and three forms that together use every control type.

INSERT INTO hospital_settings VALUES ('H01', 'ftp://127.0.0.1:2121', 'emr', 'emr', 'http://127.0.0.1:8080/images');

INSERT INTO users VALUES ('U01', 'Anita Rao', 'H01'), ('U02', 'Ravi D''Souza', 'H01');
INSERT INTO user_rights SELECT 'U01', f, 'H01', true, true FROM unnest(ARRAY['GENCONSULT', 'IPADMIT', 'IPNOTE']) AS f;

INSERT INTO doctors VALUES ('D01', 'Meera Iyer', 'H01'), ('D02', 'Arun Das', 'H01');
INSERT INTO doctor_settings VALUES ('D01', false), ('D02', true);  -- D02's new visits start from the last visit's entry

INSERT INTO patients VALUES
    ('P001', 'John Mathew', 'M', '1980-04-12', 'Kochi'),
    ('P002', 'Lakshmi Menon', 'F', '1956-09-30', 'Thrissur'),
    ('P003', 'Sara Thomas', 'F', '1991-01-05', 'Kollam');

-- V001 is the README's visit; V002 is closed; V101-V109 are further open visits of P001.
INSERT INTO op_visits VALUES ('V001', 'P001', 'D01', current_date, 'C', 'Y', 'N'), ('V002', 'P001', 'D01', current_date - 30, 'X', 'N', 'Y');
INSERT INTO op_visits SELECT 'V' || n, 'P001', 'D01', current_date, 'C', 'Y', 'N' FROM generate_series(101, 109) AS n;
INSERT INTO op_visits VALUES ('V201', 'P003', 'D02', current_date - 7, 'C', 'N', 'N'), ('V202', 'P003', 'D02', current_date, 'P', 'N', 'N');

INSERT INTO ip_admissions VALUES
    ('IP001', 'P001', 'D01', current_date - 2, 'Ward 3'),
    ('IP002', 'P002', 'D01', current_date - 9, 'Ward 1'),
    ('IP003', 'P003', 'D01', current_date - 1, 'Ward 2'),
    ('IP004', 'P003', 'D01', current_date - 1, 'Ward 2'),
    ('IP005', 'P003', 'D01', current_date - 1, 'Ward 2'),
    ('IP006', 'P003', 'D01', current_date - 1, 'Ward 2');
INSERT INTO ip_discharges VALUES ('IP002', current_date - 1);

INSERT INTO intake_output (ip_no, io_time, io_type, io_qty) VALUES
    ('IP001', now(), 'I', 500), ('IP001', now(), 'I', 700), ('IP001', now(), 'D', 300), ('IP001', now() - interval '2 days', 'I', 900);

INSERT INTO emr_forms VALUES
    ('GENCONSULT', 'General Consultation', 'O', NULL),
    ('IPADMIT', 'Admission Note', 'I', NULL),
    ('IPNOTE', 'Progress Note', 'I', 'IPADMIT');

INSERT INTO emr_dynamic_nodes (edn_slno, edn_type, edc_desc, edn_order, edn_parentslno, edn_templateslno) VALUES
    (1, 'GENCONSULT', 'PageStartFor_GENCONSULT', 0, NULL, NULL),
    (2, 'GENCONSULT', 'Complaints', 1, NULL, NULL),
    (3, 'GENCONSULT', 'Chief Complaint', 1, 2, NULL),
    (4, 'GENCONSULT', 'Pain Site', 2, 2, NULL),
    (5, 'GENCONSULT', 'Symptoms', 3, 2, NULL),
    (6, 'GENCONSULT', 'Onset Date', 4, 2, NULL),
    (7, 'GENCONSULT', 'Examination', 2, NULL, NULL),
    (8, 'GENCONSULT', 'Pulse', 1, 7, 31),
    (9, 'GENCONSULT', 'Severity', 2, 7, 31),
    (10, 'GENCONSULT', 'Findings', 3, 7, 31),
    (11, 'GENCONSULT', 'Oedema', 4, 7, 31),
    (12, 'GENCONSULT', 'Weight', 5, 7, NULL),
    (13, 'GENCONSULT', 'Line', 6, 7, NULL),
    (14, 'GENCONSULT', 'Body Chart', 7, 7, NULL),
    (15, 'GENCONSULT', 'Marked Chart', 8, 7, NULL),
    (16, 'GENCONSULT', 'Sketch', 9, 7, NULL),
    (32, 'GENCONSULT', 'Impression', 10, 7, 31),
    (17, 'GENCONSULT', 'Past History', 3, NULL, NULL),
    (18, 'GENCONSULT', 'Details', 1, 17, NULL),
    (19, 'GENCONSULT', 'Diabetic', 2, 17, 31),
    (20, 'GENCONSULT', 'Smoker', 3, 17, NULL),
    (21, 'GENCONSULT', 'Vegetarian', 4, 17, NULL),
    (22, 'GENCONSULT', 'Non Vegetarian', 5, 17, NULL),
    (23, 'GENCONSULT', 'Activity', 6, 17, NULL),
    (24, 'GENCONSULT', 'Plan', 4, NULL, NULL),
    (25, 'GENCONSULT', 'Advice', 1, 24, NULL),
    (26, 'GENCONSULT', 'Dose', 2, 24, NULL),
    (27, 'GENCONSULT', 'Note', 3, 24, NULL),
    (28, 'GENCONSULT', 'Patient', 4, 24, NULL),
    (29, 'GENCONSULT', 'Reference', 5, 24, NULL),
    (30, 'GENCONSULT', 'Summary', 5, NULL, NULL),
    (31, 'GENCONSULT', 'Summary Text', 1, 30, NULL),
    (40, 'IPADMIT', 'PageStartFor_IPADMIT', 0, NULL, NULL),
    (41, 'IPADMIT', 'History', 1, NULL, NULL),
    (42, 'IPADMIT', 'Presenting Illness', 1, 41, NULL),
    (43, 'IPADMIT', 'Allergies', 2, 41, NULL),
    (50, 'IPNOTE', 'PageStartFor_IPNOTE', 0, NULL, NULL),
    (51, 'IPNOTE', 'Vitals', 1, NULL, NULL),
    (52, 'IPNOTE', 'Intake', 1, 51, NULL),
    (53, 'IPNOTE', 'Drainage', 2, 51, NULL),
    (54, 'IPNOTE', 'Patient', 3, 51, NULL),
    (55, 'IPNOTE', 'Progress', 2, NULL, NULL),
    (56, 'IPNOTE', 'Progress Note', 1, 55, NULL),
    (57, 'IPNOTE', 'Admission History', 2, 55, NULL);
SELECT setval('emr_dynamic_nodes_edn_slno_seq', 100);

INSERT INTO emr_dynamic_controls (edn_slno, edc_controltype, edc_controldata, edc_controlstyle, edc_controlscript, edc_mandatory, edc_repkey) VALUES
    (1, NULL, 'Consultation', '.TitleDisplay { color: #1a5276; }', 'var pageStartedFor = ''GENCONSULT'';', 'N', 'GENCONSULT'),
    (2, 'NEWDIV', '<EX>', NULL, NULL, 'N', NULL),
    (3, 'TEXTAREA', NULL, NULL, NULL, 'Y', NULL),
    (4, 'DROPDOWNFREETEXT', '>|Head|Chest|Abdomen', NULL, NULL, 'N', NULL),
    (5, 'CHECKBOXLIST', 'Fever|Cough|Headache', NULL, NULL, 'N', NULL),
    (6, 'DATETEXTBOX', 'd/m/Y', NULL, NULL, 'N', NULL),
    (7, 'NEWDIV', '<EX>', NULL, NULL, 'N', NULL),
    (8, 'NUMBERTEXTBOX', NULL, NULL, NULL, 'N', NULL),
    (9, 'DROPDOWN', '|Mild|Moderate|Severe', NULL, NULL, 'N', NULL),
    (10, 'TEXTAREA', 'NAD', NULL, NULL, 'N', NULL),
    (11, 'NORMALCHECKBOX', '<F>', NULL, NULL, 'N', NULL),
    (12, 'TEXTBOX', NULL, NULL, NULL, 'N', NULL),
    (13, 'SEPERATOR', NULL, NULL, NULL, 'N', NULL),
    (14, 'IMAGE', 'templates/body.png', NULL, NULL, 'N', NULL),
    (15, 'IMAGEEDITOR', 'templates/body.png', NULL, NULL, 'N', NULL),
    (16, 'IMAGEDRAW', 'templates/body.png', NULL, NULL, 'N', NULL),
    (17, 'JUMPCHECKBOX', '<F>|<EX>', NULL, NULL, 'N', NULL),
    (18, 'TEXTAREA', NULL, NULL, NULL, 'N', NULL),
    (19, 'BUTTONCHECKBOX', '<F>', NULL, NULL, 'N', NULL),
    (20, 'CHECKTEXTBOX', 'N|', NULL, NULL, 'N', NULL),
    (21, 'OPTION', 'grpDiet|<T>', NULL, NULL, 'N', NULL),
    (22, 'OPTION', 'grpDiet|<F>', NULL, NULL, 'N', NULL),
    (23, 'RADIOBUTTONLIST', 'Normal|Restricted|Bed Rest', NULL, NULL, 'N', NULL),
    (24, 'NEWDIV', '<EX>', NULL, NULL, 'N', NULL),
    (25, 'DBLTEXTAREA', 'Medication>Review', NULL, NULL, 'N', NULL),
    (26, 'TEXTDROPDOWN', '1>mg|ml|tablet', NULL, NULL, 'N', NULL),
    (27, 'LABEL', 'Review in two weeks if symptoms persist.', NULL, NULL, 'N', NULL),
    (28, 'OBJECT', '<b>[*PT_NAME*]</b>, [*PT_AGE*] yrs, [*PT_GENDER*], visit [*VSC_SLNO*] of [*VSC_DATE*]', NULL, NULL, 'N', NULL),
    (29, 'PAGE', 'about:blank', NULL, NULL, 'N', NULL),
    (30, 'NEWDIV', '<EX>', NULL, NULL, 'N', NULL),
    (31, 'TEXTAREA', NULL, NULL, NULL, 'N', NULL),
    (32, 'DBLTEXTAREA', '', NULL, NULL, 'N', NULL),
    (40, NULL, 'Admission', NULL, NULL, 'N', 'IPADMIT'),
    (41, 'NEWDIV', '<EX>', NULL, NULL, 'N', NULL),
    (42, 'TEXTAREA', NULL, NULL, NULL, 'N', NULL),
    (43, 'TEXTBOX', NULL, NULL, NULL, 'N', NULL),
    (50, NULL, 'ProgressNote', NULL, NULL, 'N', 'IPNOTE'),
    (51, 'NEWDIV', '<EX>', NULL, NULL, 'N', NULL),
    (52, 'TEXTBOX', '[*INTAKE*]', NULL, NULL, 'N', NULL),
    (53, 'TEXTBOX', '[*DRAINAGE*]', NULL, NULL, 'N', NULL),
    (54, 'OBJECT', '<b>[*PT_NAME*]</b>, IP [*IP_NO*] admitted [*ADMIT_DATE*], [*WARD*]', NULL, NULL, 'N', NULL),
    (55, 'NEWDIV', '<EX>', NULL, NULL, 'N', NULL),
    (56, 'TEXTAREA', NULL, NULL, NULL, 'N', NULL),
    (57, 'PRIORFORMCONTROL', '41', NULL, NULL, 'N', NULL);
