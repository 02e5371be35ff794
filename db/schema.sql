-- RenteVia database schema (T-SQL, as for SQL Server).

CREATE TABLE employee (emp_ID nvarchar(20) NOT NULL PRIMARY KEY, ID_Old nvarchar(50), ID_COM nvarchar(50), name_th nvarchar(100), name_en nvarchar(100),
    education nvarchar(50), division nvarchar(20), department nvarchar(50), section nvarchar(50), group_id nvarchar(20), position nvarchar(10),
    Qualification nvarchar(50), start_date datetime, email nvarchar(100), email_new nvarchar(100));
CREATE TABLE users (ID nvarchar(50) NOT NULL, emp_ID nvarchar(20) NOT NULL, permission int NOT NULL);
CREATE TABLE m_permission (permission int NOT NULL PRIMARY KEY, description nvarchar(100));
CREATE TABLE m_permission_level (position nvarchar(10) NOT NULL PRIMARY KEY, user_level int NOT NULL);
CREATE TABLE m_position (post_id int NOT NULL, post_name nvarchar(10) NOT NULL);
CREATE TABLE m_Qualification (ID int NOT NULL, Qualification nvarchar(50) NOT NULL);
CREATE TABLE m_step (step_id nvarchar(10) NOT NULL PRIMARY KEY, step_name nvarchar(50));
CREATE TABLE m_grade (grade nvarchar(5) NOT NULL PRIMARY KEY);
CREATE TABLE m_job (job_id nvarchar(20) NOT NULL, job_name nvarchar(100), div_id nvarchar(20));
CREATE TABLE m_flow (step_id nvarchar(10) NOT NULL, Qualify_request nvarchar(50), Qualify_verify nvarchar(50), Qualify_approve nvarchar(50));
CREATE TABLE m_approve_process (Step int NOT NULL PRIMARY KEY, Process nvarchar(50));
CREATE TABLE m_path (ID int NOT NULL, path nvarchar(200));
CREATE TABLE m_grade_condition (div_id nvarchar(20) NOT NULL, A int, B int, C int, D int, A1 int, B1 int, C1 int, D1 int,
    Amx int, Bmx int, Cmx int, Dmx int, A1mx int, B1mx int, C1mx int, D1mx int);
CREATE TABLE m_pmethod (p_method_id nvarchar(10) NOT NULL PRIMARY KEY, p_method_name nvarchar(100), method_id int, f_method_id nvarchar(10));
CREATE TABLE m_fmethod (f_method_id nvarchar(10) NOT NULL PRIMARY KEY, f_method_name nvarchar(100), f_method_en nvarchar(100), method_id int);
CREATE TABLE m_subject (subject_id nvarchar(20) NOT NULL PRIMARY KEY, subject_name nvarchar(200), subject_nameEn nvarchar(200), step_id nvarchar(10), div_id nvarchar(20));
CREATE TABLE m_subtask (subtask_id nvarchar(20) NOT NULL PRIMARY KEY, subtask_name nvarchar(200), subtask_nameEn nvarchar(200), subject_id nvarchar(20));
CREATE TABLE m_question (question_id nvarchar(20) NOT NULL PRIMARY KEY, subtask_id nvarchar(20), description nvarchar(500), pdca nvarchar(5));
CREATE TABLE m_subject_main (subject_id nvarchar(20) NOT NULL, job_id nvarchar(20) NOT NULL, step_id nvarchar(10) NOT NULL);
CREATE TABLE m_spacial_ability (special_id nvarchar(10) NOT NULL PRIMARY KEY, special_name nvarchar(100), special_nameEn nvarchar(100));
CREATE TABLE m_interview (Interview_ID nvarchar(10) NOT NULL PRIMARY KEY, Subject nvarchar(100), Group_topic nvarchar(100), No int, Assessment_topic nvarchar(200), step_id nvarchar(10));
CREATE TABLE m_criteria (ID int NOT NULL PRIMARY KEY, score nvarchar(20), description nvarchar(200));

CREATE TABLE emp_register (emp_ID nvarchar(20) NOT NULL, job_id nvarchar(20), step_id nvarchar(10), div_id nvarchar(20));
CREATE TABLE emp_assessment (ID int IDENTITY(1,1) PRIMARY KEY, emp_id nvarchar(20) NOT NULL, question_id nvarchar(20) NOT NULL, result int,
    p_method_id nvarchar(10), year int, div_id nvarchar(20), time datetime);
CREATE TABLE emp_grade (div_id nvarchar(20) NOT NULL, emp_ID nvarchar(20) NOT NULL, step_id nvarchar(10), job_id nvarchar(20), year int NOT NULL,
    score_general int, score_main int, grade nvarchar(5), updated datetime, grade_nextyear nvarchar(5), trainer_rec nvarchar(max), supervisor_rec nvarchar(max),
    committee_rec nvarchar(max), certifier nvarchar(100), approver nvarchar(100), committee nvarchar(100));
CREATE TABLE emp_plan_nextyear_list (div_id nvarchar(20) NOT NULL, emp_ID nvarchar(20) NOT NULL, f_method_id nvarchar(10), weight_ratio float, year int);
CREATE TABLE emp_longterm (No int, emp_ID nvarchar(20) NOT NULL, year int, step nvarchar(10), grade nvarchar(5), Qualification nvarchar(50), position nvarchar(10));
CREATE TABLE emp_special_ability (id int IDENTITY(1,1) PRIMARY KEY, emp_ID nvarchar(20) NOT NULL, special_id nvarchar(10) NOT NULL);
CREATE TABLE emp_interview (emp_ID nvarchar(20) NOT NULL, Interview_ID nvarchar(10) NOT NULL, score float, year int);
CREATE TABLE emp_examination (emp_ID nvarchar(20) NOT NULL, year int, NumberOfExams int, score int, Percent_objectiveTest float, objectiveTest int,
    TTL_interview float, Percent_interview float, interview int, div_id nvarchar(20), job_id nvarchar(20), step_id nvarchar(10), updated datetime);
CREATE TABLE emp_approve (ID int IDENTITY(1,1) PRIMARY KEY, emp_id nvarchar(20) NOT NULL, div_id nvarchar(20), year int, Step_current int, Step_next int, request_id nvarchar(50));
CREATE TABLE emp_approve_timestamp (ID int IDENTITY(1,1) PRIMARY KEY, request_id nvarchar(50), emp_id nvarchar(20), year int, Step int, emp_id_next nvarchar(20),
    com_id nvarchar(20), Name nvarchar(100), Actions int, time datetime, comment nvarchar(max), lasted int);

CREATE TABLE target_all (div_id nvarchar(20) NOT NULL, dept_id nvarchar(50), category int, job_id nvarchar(20), step_id nvarchar(10), description nvarchar(200),
    year1A int, year1B int, year1C int, year1D int, year2A int, year2B int, year2C int, year2D int,
    year3A int, year3B int, year3C int, year3D int, year4A int, year4B int, year4C int, year4D int);
CREATE TABLE target_all_year (div_id nvarchar(20) NOT NULL, year1 nvarchar(4), year2 nvarchar(4), year3 nvarchar(4), year4 nvarchar(4));
CREATE TABLE policy (div_id nvarchar(20) NOT NULL, No int, policy nvarchar(500));
CREATE TABLE policy_year (div_id nvarchar(20) NOT NULL, year int, policy nvarchar(500));
CREATE TABLE plan_activities (div_id nvarchar(20) NOT NULL, No int, activity nvarchar(200), month_plan nvarchar(50));
CREATE TABLE plan_pic (div_id nvarchar(20) NOT NULL, div nvarchar(20), name nvarchar(100), div1 nvarchar(20), name1 nvarchar(100), position nvarchar(50));
CREATE TABLE plan_trainer (div_id nvarchar(20) NOT NULL, No int, name nvarchar(100), subject nvarchar(100));
CREATE TABLE result_course (div_id nvarchar(20) NOT NULL, course_id nvarchar(20), course_name nvarchar(200), trainer nvarchar(100), hours int, Attach nvarchar(100));
CREATE TABLE result_activity (div_id nvarchar(20) NOT NULL, year int, activity_id nvarchar(20), activity_name nvarchar(200), participants int, Attach nvarchar(100));

CREATE VIEW v_employee AS
    SELECT e.emp_ID, e.ID_Old, e.ID_COM, e.name_th, e.name_en, e.education, e.division, e.division AS div_id, e.department, e.section, e.group_id,
           e.position, e.Qualification, e.start_date, e.email, e.email_new, r.job_id, r.step_id
    FROM employee AS e LEFT OUTER JOIN emp_register AS r ON r.emp_ID = e.emp_ID AND r.div_id = e.division;
CREATE VIEW v_emp_register AS
    SELECT e.emp_ID, e.ID_COM, e.name_th, e.name_en, e.division, e.department, e.section, e.group_id, e.position, e.Qualification, e.start_date,
           r.job_id, r.step_id
    FROM employee AS e INNER JOIN emp_register AS r ON r.emp_ID = e.emp_ID AND r.div_id = e.division;
CREATE VIEW v_emp_grade AS
    SELECT g.div_id, g.emp_ID, g.step_id, g.job_id, g.year, g.score_general, g.score_main, g.grade, g.updated, g.grade_nextyear, g.trainer_rec,
           g.supervisor_rec, g.committee_rec, g.certifier, g.approver, g.committee, e.name_en, e.division, e.department, e.section, e.position
    FROM emp_grade AS g INNER JOIN employee AS e ON e.emp_ID = g.emp_ID AND e.division = g.div_id;
CREATE VIEW v_m_question AS
    SELECT s.subject_id, s.subject_name, t.subtask_id, t.subtask_name, q.question_id, q.description, q.pdca, s.step_id, s.div_id
    FROM m_question AS q INNER JOIN m_subtask AS t ON t.subtask_id = q.subtask_id INNER JOIN m_subject AS s ON s.subject_id = t.subject_id;
CREATE VIEW v_MxYear_grade AS SELECT emp_ID, div_id, MAX(year) AS MxYear FROM emp_grade GROUP BY emp_ID, div_id;
CREATE VIEW v_MxYear_Interview AS SELECT emp_ID, div_id, MAX(year) AS MxYear FROM emp_examination GROUP BY emp_ID, div_id;
CREATE VIEW v_MxYear_Nextyear AS SELECT emp_ID, div_id, MAX(year) AS mxYear FROM emp_plan_nextyear_list GROUP BY emp_ID, div_id;
