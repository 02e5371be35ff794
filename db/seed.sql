-- RenteVia reference data and a few sample employees (T-SQL).

INSERT INTO m_permission (permission, description) VALUES (1, N'Employee'), (2, N'Supervisor'), (3, N'Manager: own level and below'), (4, N'Administrator: all divisions'), (5, N'Viewer');
INSERT INTO m_permission_level (position, user_level) VALUES (N'DEGM', 1), (N'DM', 2), (N'DDM', 3), (N'CM', 4), (N'CS', 5), (N'TM', 6), (N'TL', 7), (N'UL', 8), (N'GL', 9), (N'OP', 10);
INSERT INTO m_position (post_id, post_name) VALUES (1, N'OP'), (2, N'GL'), (3, N'UL'), (4, N'TL'), (5, N'CS'), (6, N'TM'), (7, N'CM'), (8, N'DDM'), (9, N'DM'), (10, N'DEGM');
INSERT INTO m_Qualification (ID, Qualification) VALUES (1, N'High school'), (2, N'Diploma'), (3, N'Bachelor');
INSERT INTO m_step (step_id, step_name) VALUES (N'ST1', N'Step 1'), (N'ST2', N'Step 2'), (N'ST3', N'Step 3'), (N'ST4', N'Step 4'), (N'ST5', N'Step 5'), (N'ST6', N'Step 6');
INSERT INTO m_grade (grade) VALUES (N'A+'), (N'A'), (N'B'), (N'C'), (N'D');
INSERT INTO m_job (job_id, job_name, div_id) VALUES (N'J01', N'Assembly operator', N'DIV1'), (N'J02', N'Maintenance technician', N'DIV1'), (N'J21', N'Inspector', N'DIV2');
INSERT INTO m_flow (step_id, Qualify_request, Qualify_verify, Qualify_approve) VALUES
    (N'ST1', N'OP', N'GL/UL/TL', N'GL/CS/TM/TL'), (N'ST2', N'OP', N'GL/UL/TL', N'CS/TM'), (N'ST3', N'OP', N'GL/CS/TM/TL', N'DDM/CS/CM/TM'),
    (N'ST4', N'OP', N'CS/TM', N'DM/DDM/CM'), (N'ST5', N'OP', N'DDM/CS/CM/TM', N'DM/CM'), (N'ST6', N'OP', N'DM/CM', N'DEGM');
INSERT INTO m_approve_process (Step, Process) VALUES (1, N'Request'), (2, N'Verify'), (3, N'Approve'), (4, N'Finished');
INSERT INTO m_grade_condition (div_id, A, B, C, D, A1, B1, C1, D1, Amx, Bmx, Cmx, Dmx, A1mx, B1mx, C1mx, D1mx) VALUES
    (N'ALL', 80, 60, 40, 0, 80, 60, 40, 0, 100, 79, 59, 39, 100, 79, 59, 39),
    (N'DIV1', 80, 60, 40, 0, 80, 60, 40, 0, 100, 79, 59, 39, 100, 79, 59, 39),
    (N'DIV2', 75, 50, 25, 0, 75, 50, 25, 0, 100, 74, 49, 24, 100, 74, 49, 24);
INSERT INTO m_fmethod (f_method_id, f_method_name, f_method_en, method_id) VALUES (N'F1', N'On-the-job training', N'OJT', 1), (N'F2', N'Classroom', N'Classroom', 2), (N'F3', N'Self-study', N'Self-study', 3);
INSERT INTO m_pmethod (p_method_id, p_method_name, method_id, f_method_id) VALUES (N'P1', N'On-the-job training', 1, N'F1'), (N'P2', N'Classroom', 2, N'F2'), (N'P3', N'Self-study', 3, N'F3');
INSERT INTO m_subject (subject_id, subject_name, subject_nameEn, step_id, div_id) VALUES
    (N'S11', N'Safety basics', N'Safety basics', N'ST1', N'DIV1'),
    (N'S31', N'Assembly process', N'Assembly process', N'ST3', N'DIV1'),
    (N'S32', N'Quality tools', N'Quality tools', N'ST3', N'DIV1'),
    (N'S21', N'Inspection basics', N'Inspection basics', N'ST2', N'DIV2'),
    (N'S41', N'Team leading', N'Team leading', N'ST4', N'DIV1');
INSERT INTO m_subtask (subtask_id, subtask_name, subtask_nameEn, subject_id) VALUES
    (N'T111', N'Protective equipment', N'Protective equipment', N'S11'),
    (N'T311', N'Line set-up', N'Line set-up', N'S31'),
    (N'T321', N'Check sheets', N'Check sheets', N'S32'),
    (N'T211', N'Gauges', N'Gauges', N'S21'),
    (N'T411', N'Coaching', N'Coaching', N'S41');
INSERT INTO m_question (question_id, subtask_id, description, pdca) VALUES
    (N'Q1111', N'T111', N'Wears protective equipment', N'D'), (N'Q1112', N'T111', N'Reports unsafe acts', N'C'),
    (N'Q3111', N'T311', N'Plans the line set-up', N'P'), (N'Q3112', N'T311', N'Sets up the line', N'D'),
    (N'Q3211', N'T321', N'Fills in check sheets', N'C'), (N'Q3212', N'T321', N'Acts on check sheet results', N'A'),
    (N'Q2111', N'T211', N'Reads a vernier gauge', N'D'), (N'Q2112', N'T211', N'Calibrates gauges', N'A'),
    (N'Q4111', N'T411', N'Plans the team training', N'P'), (N'Q4112', N'T411', N'Coaches on the line', N'D');
INSERT INTO m_subject_main (subject_id, job_id, step_id) VALUES (N'S31', N'J01', N'ST3'), (N'S21', N'J21', N'ST2'), (N'S41', N'J01', N'ST4');
INSERT INTO m_spacial_ability (special_id, special_name, special_nameEn) VALUES (N'SP1', N'Forklift', N'Forklift'), (N'SP2', N'First aid', N'First aid'), (N'SP3', N'Welding', N'Welding');
INSERT INTO m_interview (Interview_ID, Subject, Group_topic, No, Assessment_topic, step_id) VALUES
    (N'I11', N'Safety', N'Knowledge', 1, N'Explains the safety rules', N'ST1'),
    (N'I31', N'Assembly', N'Knowledge', 1, N'Explains the assembly standard', N'ST3'),
    (N'I32', N'Assembly', N'Skill', 2, N'Solves a line stop', N'ST3'),
    (N'I41', N'Leadership', N'Skill', 1, N'Coaches a new operator', N'ST4');
INSERT INTO m_criteria (ID, score, description) VALUES (1, N'1-4', N'Needs improvement'), (2, N'5-7', N'Meets the standard'), (3, N'8-10', N'Exceeds the standard');
INSERT INTO m_path (ID, path) VALUES (1, N'/attachments');

INSERT INTO employee (emp_ID, ID_Old, ID_COM, name_th, name_en, education, division, department, section, group_id, position, Qualification, start_date, email, email_new) VALUES
    (N'E001', N'OLD001', N'C001', N'สมชาย ใจดี', N'Somchai Jaidee', N'Diploma', N'DIV1', N'Production', N'Assembly', N'G1', N'OP', N'Diploma', '2015-04-01', N'e001@example.test', N'e001@example.test'),
    (N'E002', N'OLD002', N'C002', N'สมศรี รักงาน', N'Somsri Rakngan', N'Bachelor', N'DIV1', N'Production', N'Assembly', N'G1', N'GL', N'Bachelor', '2010-06-01', N'e002@example.test', N'e002@example.test'),
    (N'E003', N'OLD003', N'C003', N'วิชัย มั่นคง', N'Wichai Mankong', N'Bachelor', N'DIV1', N'Production', N'Assembly', N'G1', N'TM', N'Bachelor', '2008-01-15', N'e003@example.test', N'e003@example.test'),
    (N'E004', N'OLD004', N'C004', N'ประภา แสงดี', N'Prapa Saengdee', N'Bachelor', N'DIV1', N'Production', N'Planning', N'G3', N'CM', N'Bachelor', '2005-03-01', N'e004@example.test', N'e004@example.test'),
    (N'E005', N'OLD005', N'C005', N'ธนา ศรีสุข', N'Thana Srisuk', N'Bachelor', N'DIV1', N'Management', N'Office', N'G4', N'DM', N'Bachelor', '2001-09-01', N'e005@example.test', N'e005@example.test'),
    (N'E006', N'OLD006', N'C006', N'อรุณ ทองดี', N'Arun Thongdee', N'Bachelor', N'DIV1', N'Management', N'Office', N'G4', N'DEGM', N'Bachelor', '1998-05-01', N'e006@example.test', N'e006@example.test'),
    (N'E007', N'OLD007', N'C007', N'มานี มีสุข', N'Manee Meesuk', N'High school', N'DIV1', N'Production', N'Assembly', N'G1', N'OP', N'High school', '2024-02-01', N'e007@example.test', N''),
    (N'E008', N'OLD008', N'C008', N'ปรีชา สายดี', N'Preecha Saidee', N'High school', N'DIV1', N'Production', N'Assembly', N'G1', N'OP', N'High school', '2023-05-01', N'e008@example.test', N'e008@example.test'),
    (N'E009', N'OLD009', N'C009', N'กิตติพงษ์ แสงทอง', N'Kittipong Saengthong', N'Diploma', N'DIV1', N'Production', N'Assembly', N'G1', N'OP', N'Diploma', '2016-08-01', N'e009@example.test', N'e009@example.test'),
    (N'E010', N'OLD010', N'C010', N'ชัยวัฒน์ ดีงาม', N'Chaiwat Deengam', N'Diploma', N'DIV2', N'Quality', N'Inspection', N'G2', N'OP', N'Diploma', '2018-07-01', N'e010@example.test', N'e010@example.test'),
    (N'E011', N'OLD011', N'C011', N'สุดา งามตา', N'Suda Ngamta', N'Bachelor', N'DIV2', N'Quality', N'Inspection', N'G2', N'GL', N'Bachelor', '2012-11-01', N'e011@example.test', N'e011@example.test'),
    (N'E012', N'OLD012', N'C012', N'กมล ใจเย็น', N'Kamol Jaiyen', N'Bachelor', N'DIV2', N'Quality', N'Inspection', N'G2', N'TM', N'Bachelor', '2009-08-01', N'e012@example.test', N'e012@example.test'),
    (N'E013', N'OLD013', N'C013', N'วีระ ใจกล้า', N'Weera Jaikla', N'Diploma', N'DIV2', N'Quality', N'Inspection', N'G2', N'UL', N'Diploma', '2016-02-01', NULL, NULL);
INSERT INTO users (ID, emp_ID, permission) VALUES
    (N'E001', N'E001', 1), (N'E002', N'E002', 2), (N'E003', N'E003', 3), (N'E004', N'E004', 3), (N'E005', N'E005', 4), (N'E006', N'E006', 5),
    (N'E007', N'E007', 1), (N'E008', N'E008', 1), (N'E009', N'E009', 1), (N'E010', N'E010', 1), (N'E011', N'E011', 2), (N'E012', N'E012', 3), (N'E013', N'E013', 2);
INSERT INTO emp_register (emp_ID, job_id, step_id, div_id) VALUES
    (N'E001', N'J01', N'ST3', N'DIV1'), (N'E002', N'J01', N'ST4', N'DIV1'), (N'E003', N'J02', N'ST5', N'DIV1'), (N'E004', N'J02', N'ST6', N'DIV1'),
    (N'E005', N'J02', N'ST6', N'DIV1'), (N'E006', N'J02', N'ST6', N'DIV1'), (N'E007', N'J01', N'ST1', N'DIV1'), (N'E008', N'J01', N'ST1', N'DIV1'), (N'E009', N'J01', N'ST3', N'DIV1'),
    (N'E010', N'J21', N'ST2', N'DIV2'), (N'E011', N'J21', N'ST4', N'DIV2'), (N'E012', N'J21', N'ST5', N'DIV2');

-- Policies, targets and plans for the reports.
INSERT INTO target_all (div_id, dept_id, category, job_id, step_id, description, year1A, year1B, year1C, year1D, year2A, year2B, year2C, year2D,
    year3A, year3B, year3C, year3D, year4A, year4B, year4C, year4D) VALUES
    (N'DIV1', N'Production', 1, NULL, NULL, N'Division target', 2, 3, 3, 2, 3, 3, 3, 1, 4, 3, 2, 1, 5, 3, 2, 0),
    (N'DIV1', N'Production', 2, N'J01', N'ST3', N'Assembly operators', 1, 2, 1, 1, 1, 2, 1, 0, 2, 1, 1, 0, 2, 2, 0, 0),
    (N'DIV1', N'Management', 2, N'J02', N'ST6', N'Managers', 1, 1, 0, 0, 2, 0, 0, 0, 2, 0, 0, 0, 2, 0, 0, 0),
    (N'DIV2', N'Quality', 1, NULL, NULL, N'Division target', 1, 2, 1, 0, 2, 1, 1, 0, 2, 2, 0, 0, 3, 1, 0, 0);
INSERT INTO target_all_year (div_id, year1, year2, year3, year4) VALUES (N'DIV1', N'2025', N'2026', N'2027', N'2028'), (N'DIV2', N'2025', N'2026', N'2027', N'2028');
INSERT INTO policy (div_id, No, policy) VALUES (N'DIV1', 1, N'Every operator reaches grade B within two years'), (N'DIV1', 2, N'Each line has a certified trainer');
INSERT INTO policy_year (div_id, year, policy) VALUES (N'ALL', 2026, N'Close the skill gaps found in the assessment');
INSERT INTO plan_activities (div_id, No, activity, month_plan) VALUES (N'ALL', 1, N'Self-assessment', N'October'), (N'ALL', 2, N'Objective test and interview', N'November');
INSERT INTO plan_pic (div_id, div, name, div1, name1, position) VALUES (N'ALL', N'DIV1', N'Thana Srisuk', N'DIV2', N'Kamol Jaiyen', N'Leader'),
    (N'ALL', N'DIV1', N'Prapa Saengdee', N'DIV2', N'Suda Ngamta', N'Sub-Leader');
INSERT INTO plan_trainer (div_id, No, name, subject) VALUES (N'ALL', 1, N'Wichai Mankong', N'Assembly process');
INSERT INTO result_course (div_id, course_id, course_name, trainer, hours, Attach) VALUES
    (N'DIV1', N'C01', N'Safety for new operators', N'Wichai Mankong', 6, N'C01'), (N'DIV1', N'C02', N'Quality tools', N'Prapa Saengdee', 12, N'C02');
INSERT INTO result_activity (div_id, year, activity_id, activity_name, participants, Attach) VALUES
    (N'DIV1', 2025, N'7', N'Kaizen contest', 25, N'7'), (N'DIV1', 2024, N'3', N'Safety week', 40, N'3');

-- Earlier years' results of two employees, for the reports.
INSERT INTO emp_assessment (emp_id, question_id, result, p_method_id, year, div_id, time) VALUES
    (N'E002', N'Q4111', 1, N'P1', 2025, N'DIV1', '2025-11-10 09:00:00'),
    (N'E002', N'Q4112', 1, N'P2', 2025, N'DIV1', '2025-11-10 09:00:00');
INSERT INTO emp_grade (div_id, emp_ID, step_id, job_id, year, score_general, score_main, grade, updated, grade_nextyear, trainer_rec, supervisor_rec,
    committee_rec, certifier, approver, committee) VALUES
    (N'DIV1', N'E002', N'ST4', N'J01', 2024, 50, 50, N'C', '2024-11-20 10:00:00', N'B', N'Keep practising', N'Good', N'Agreed', N'Wichai Mankong', N'Thana Srisuk', N'Arun Thongdee'),
    (N'DIV1', N'E002', N'ST4', N'J01', 2025, 100, 100, N'A', '2025-11-20 10:00:00', N'A+', N'Ready to coach', N'Very good', N'Agreed', N'Wichai Mankong', N'Thana Srisuk', N'Arun Thongdee'),
    (N'DIV1', N'E003', N'ST5', N'J02', 2025, 70, 0, N'B', '2025-11-21 10:00:00', N'A', N'Good', N'Good', N'Agreed', N'Prapa Saengdee', N'Thana Srisuk', N'Arun Thongdee');
INSERT INTO emp_examination (emp_ID, year, NumberOfExams, score, Percent_objectiveTest, objectiveTest, TTL_interview, Percent_interview, interview, div_id, job_id, step_id, updated) VALUES
    (N'E002', 2025, 2, 48, 96, 1, 18, 90, 1, N'DIV1', N'J01', N'ST4', '2025-11-25 10:00:00');
INSERT INTO emp_plan_nextyear_list (div_id, emp_ID, f_method_id, weight_ratio, year) VALUES (N'DIV1', N'E002', N'F1', 10, 2025), (N'DIV1', N'E002', N'F2', 4, 2025);
INSERT INTO emp_special_ability (emp_ID, special_id) VALUES (N'E002', N'SP3');
INSERT INTO emp_longterm (No, emp_ID, year, step, grade, Qualification, position) VALUES
    (1, N'E002', 2026, N'ST4', N'A', N'Bachelor', N'GL'), (2, N'E002', 2027, N'ST5', N'B', N'Bachelor', N'TL'), (3, N'E002', 2028, N'ST5', N'A', N'Bachelor', N'TL'),
    (4, N'E002', 2029, N'ST6', N'B', N'Bachelor', N'CS'), (5, N'E002', 2030, N'ST6', N'A', N'Bachelor', N'CS'),
    (1, N'E003', 2026, N'ST5', N'A', N'Bachelor', N'TM'), (2, N'E003', 2027, N'ST6', N'A', N'Bachelor', N'CM');
