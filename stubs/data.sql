-- Sample data of the rest of the CRM (stand-in): one hospital, users and their rights,
-- groups with departments, natures of issue and agents, lists, patients, doctors, tickets.

insert into hospital (mh_code, mhc_desc, mhc_central) values ('KH', 'Kaveri Hospital', 'N');

insert into users (us_code, usc_name, usc_email, mh_code) values
    ('ADMIN', 'Asha Menon', 'asha@kaveri.example', 'KH'),
    ('AGENT1', 'Bala Krishnan', 'bala@kaveri.example', 'KH'),
    ('AGENT2', 'Chitra Rao', 'chitra@kaveri.example', 'KH');

insert into user_hospital (us_code, mh_code) values ('ADMIN', 'KH'), ('AGENT1', 'KH'), ('AGENT2', 'KH');

-- ADMIN has every right; AGENT1 changes status and edits only its own notes; AGENT2 only writes notes.
insert into crm_menu (mh_code, us_code, cmenu_module, cmenu_uniqueid)
select 'KH', 'ADMIN', 'CM', r from unnest(array['ALLOW_EDIT_PRIORITY', 'ALLOW_EDIT_STATUS', 'ALLOW_EDIT_GROUP', 'ALLOW_EDIT_AGENTS',
    'ALLOW_EDIT_DEPT', 'ALLOW_EDIT_NATURE_OF_ISSUE', 'ALLOW_DELETE_TICKETS', 'ALLOW_SEND_REPLAY_TICKETS',
    'ALLOW_EDIT_EVERYONES_NOTES', 'ALLOW_DELETE_NOTES']) r;
insert into crm_menu (mh_code, us_code, cmenu_module, cmenu_uniqueid) values
    ('KH', 'AGENT1', 'CM', 'ALLOW_EDIT_STATUS'),
    ('KH', 'AGENT1', 'CM', 'ALLOW_SEND_REPLAY_TICKETS'),
    ('KH', 'AGENT1', 'CM', 'ALLOW_EDIT_THEIR_OWN_NOTES'),
    ('KH', 'AGENT2', 'CM', 'ALLOW_SEND_REPLAY_TICKETS');

insert into crm_subgroup (sg_code, sgc_desc, sgc_status, gr_code) values
    (1, 'Billing', 'Y', 11), (2, 'Pharmacy', 'Y', 21), (3, 'Transport', 'N', 31);
insert into crm_department (gr_code, grc_desc, sg_code) values
    (11, 'Billing Desk', 1), (12, 'Insurance', 1), (21, 'Dispensary', 2), (22, 'Medical Stores', 2), (31, 'Ambulance', 3);
insert into crm_nature (pfop_slno, pfc_option, sg_code) values
    (101, 'Wrong Bill', 1), (102, 'Refund', 1), (201, 'Medicine Not Available', 2), (202, 'Wrong Medicine', 2);
insert into crm_agent (sg_code, us_code) values (1, 'ADMIN'), (1, 'AGENT1'), (2, 'AGENT2');

insert into crm_priority (cp_code, cpc_priority) values (1, 'HIGH'), (2, 'MEDIUM'), (3, 'LOW');
insert into crm_status (tsc_id, tsc_status) values (1, 'OPEN'), (2, 'IN PROGRESS'), (3, 'CLOSED');
insert into crm_request_type (cr_code, crc_desc) values (1, 'Complaint'), (2, 'Enquiry');

insert into patient (pt_no, ptc_name) values ('P1001', 'Ravi Kumar'), ('P1002', 'Anita Das');
insert into doctor (doc_code, doc_name) values (1, 'Dr. Meera Nair'), (2, 'Dr. Arun Pillai');

insert into crm_ticket (ct_slno, mh_code, pt_no, ctc_name, ctc_mobile, ctc_gender, ctn_yearage, ctn_monthage, ctn_dayage,
    ctd_lastvisitdate, doc_code, cr_code, tsc_subject, tsc_detail, sg_code, gr_code, pfop_slno, tsc_id, cp_code, ctc_agentuscode, tsd_date) values
    ('KH10000001', 'KH', 'P1001', 'Ravi Kumar', '9840012345', 'M', 42, 0, 0, '2026-11-20', 1, 1, 'Billed twice for the same scan',
     'The MRI scan of 20 November appears twice on the final bill.', 1, 11, 101, 1, 1, 'AGENT1', '2026-12-01 10:15'),
    ('KH10000002', 'KH', 'P1002', 'Anita Das', '9840054321', 'F', 35, 4, 0, '2026-12-02', 2, 1, 'Medicine not given at discharge',
     'The pharmacy had no stock of the prescribed inhaler.', 2, 21, 201, 1, 2, null, '2026-12-02 11:30'),
    ('KH10000003', 'KH', 'P1001', 'Ravi Kumar', '9840012345', 'M', 42, 0, 0, '2026-11-20', 1, 2, 'Insurance claim status',
     'Asks when the claim for the November stay will be settled.', 1, 12, 102, 2, 3, 'ADMIN', '2026-12-03 09:00'),
    ('KH10000004', 'KH', 'P1002', 'Anita Das', '9840054321', 'F', 35, 4, 0, '2026-12-02', 2, 1, 'Refund of advance',
     'The advance paid at admission was not refunded.', 1, 11, 102, 1, 2, null, '2026-12-04 14:45'),
    ('KH10000005', 'KH', 'P1001', 'Ravi Kumar', '9840012345', 'M', 42, 0, 0, '2026-11-20', 1, 1, 'Wrong medicine issued',
     'Issued 10 mg tablets instead of 5 mg.', 2, 21, 202, 1, 1, 'AGENT2', '2026-12-05 16:20'),
    ('KH10000006', 'KH', 'P1002', 'Anita Das', '9840054321', 'F', 35, 4, 0, '2026-12-02', 2, 2, 'Copy of discharge summary',
     'Needs a copy of the discharge summary for the employer.', 1, 11, 101, 1, 3, 'ADMIN', '2026-12-06 08:10'),
    ('KH10000007', 'KH', 'P1001', 'Ravi Kumar', '9840012345', 'M', 42, 0, 0, '2026-11-20', 1, 1, 'Parking charges',
     'Charged for parking although the stay was covered.', 1, 11, 101, 1, 2, null, '2026-12-07 12:00'),
    ('KH10000008', 'KH', 'P1002', 'Anita Das', '9840054321', 'F', 35, 4, 0, '2026-12-02', 2, 2, 'Lab report by e-mail',
     'Asks for the lab reports to be sent by e-mail.', 1, 12, 102, 1, 3, 'ADMIN', '2026-12-08 15:30');

insert into crm_ticket_notes (ct_slno, cnc_notes, us_code, cnd_posteddate) values
    ('KH10000001', 'Called the patient; the duplicate line is confirmed.', 'ADMIN', '2026-12-01 11:00'),
    ('KH10000001', 'Sent to billing for correction.', 'AGENT1', '2026-12-01 12:30'),
    ('KH10000003', 'Claim papers sent to the insurer.', 'ADMIN', '2026-12-03 10:00'),
    ('KH10000003', 'Insurer asked for the discharge summary.', 'ADMIN', '2026-12-03 15:00');
