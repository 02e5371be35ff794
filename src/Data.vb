' Builds SQL Server statements as plain strings. The statements cover user lookup, the approval
' flow, organisation and master lists, report aggregates, personal reports and two deletes. No
' method opens a connection or runs a query, and the class keeps no state, so calls can be made in
' any order and the caller executes the returned text. String arguments are spliced into quoted
' literals after EscapeSql doubles their apostrophes; Integer and Byte arguments are concatenated
' as bare numbers. Optional filters follow one pattern: a string that is Nothing or empty, or a
' numeric 0, drops the clause or, in several grade queries, switches to a join on an MxYear column
' instead of a fixed year.
Imports System.Data.SqlClient

Public Class Data
    ''' <summary>
    ''' Doubles each apostrophe so the value stays inside the surrounding '...' literal; for example
    ''' O'Neil becomes O''Neil, which the server reads back as O'Neil. No other character is
    ''' changed, and the string arguments spliced in below all pass through this helper first.
    ''' </summary>
    Private Shared Function EscapeSql(value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Matches the argument against both the ID column and v_employee.ID_Old, so one value can
    ''' return two rows when it is one user's ID and another's old ID. All four joins are inner
    ''' joins, so a user is only found when their position has a row in m_permission_level and their
    ''' permission code has a row in m_permission.
    ''' </summary>
    Public Function StrGetUser(ID As String) As String
        Return "SELECT  dbo.users.emp_ID, dbo.users.permission, dbo.v_employee.name_th, dbo.v_employee.name_en, dbo.v_employee.division, dbo.v_employee.department, dbo.v_employee.section, dbo.v_employee.position, dbo.v_employee.email, 
                         dbo.m_permission_level.user_level, dbo.m_permission.description,dbo.v_employee.job_id, dbo.v_employee.step_id,dbo.v_employee.ID_Old ,dbo.v_employee.email_new ,dbo.v_employee.Qualification
                         FROM  dbo.users INNER JOIN
                         dbo.v_employee ON dbo.users.emp_ID = dbo.v_employee.emp_ID INNER JOIN
                         dbo.m_permission_level ON dbo.v_employee.position = dbo.m_permission_level.position INNER JOIN
                         dbo.m_permission ON dbo.users.permission = dbo.m_permission.permission 
                         WHERE ID ='" & EscapeSql(ID) & "' OR dbo.v_employee.ID_Old ='" & EscapeSql(ID) & "'"
    End Function
    ''' <summary>
    ''' Reads the one m_flow row for a step id, giving the qualification columns for the request,
    ''' verify and approve stages.
    ''' </summary>
    Public Function StrGetFlowAuthor(stepId As String) As String
        Return "SELECT  step_id,Qualify_request,Qualify_verify,Qualify_approve FROM  m_flow
                        WHERE step_id ='" & EscapeSql(stepId) & "'"
    End Function

    ''' <summary>
    ''' Builds the candidate list of next approvers. The scope comes from the (Step_id, iStep) pair:
    ''' group_id, section or whole division. Only ST1 to ST6 with iStep 1 or 2 list anybody; any other
    ''' pair lists nobody. Candidates without an email_new are left out.
    ''' </summary>
    Public Function StrGetFlowNextStep(Step_id As String, iStep As Integer, Group_ID As String, div_Id As String, dept As String, section As String) As String
        ' Matches nobody unless one of the branches below matches.
        Dim SqlStep As String = "WHERE 1 = 0"
        ' The inner join to users means only employees who also have a users row can be
        ' candidates. In the select list, an email_new that is NULL or empty is shown as '-'. The
        ' trailing space lets the WHERE fragment be appended directly.
        Dim strSQL As String = "SELECT v_employee.emp_ID, v_employee.name_th, v_employee.name_en, v_employee.education, v_employee.division, v_employee.department, v_employee.section, v_employee.group_id, v_employee.position, 
                         v_employee.Qualification, v_employee.start_date, v_employee.job_id, v_employee.step_id,users.ID, v_employee.email, ISNULL(NULLIF(v_employee.email_new, ''), '-') AS email_new
                        FROM v_employee INNER JOIN users ON v_employee.emp_ID = users.emp_ID "
        ' Each Step_id/iStep pair picks a set of position codes and a scope. Three scopes occur:
        ' the same division and group_id, the same division and section, or the whole division.
        If Step_id = "ST1" Then
            If iStep = 1 Then
                ' AND binds tighter than OR, so each line is one complete alternative. For div_Id
                ' D1 and Group_ID G2, this matches GL, UL or TL employees in division D1 whose
                ' group_id is G2.
                SqlStep = "WHERE  (v_employee.division = '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'GL') AND (v_employee.group_id = '" & EscapeSql(Group_ID) & "') OR
                         (v_employee.division = '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'UL') AND (v_employee.group_id = '" & EscapeSql(Group_ID) & "') OR
                         (v_employee.division ='" & EscapeSql(div_Id) & "') AND (v_employee.position = N'TL') AND (v_employee.group_id = '" & EscapeSql(Group_ID) & "')"
            ElseIf iStep = 2 Then
                ' Mixes two scopes: a GL must share the group_id, while a CS, TM or TL only needs
                ' to share the section. A TL from another group in the same section therefore
                ' qualifies here but not at iStep 1.
                SqlStep = "WHERE (v_employee.division = '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'GL') AND (v_employee.group_id = '" & EscapeSql(Group_ID) & "') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'CS') AND (v_employee.section = '" & EscapeSql(section) & "') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'TM') AND (v_employee.section = '" & EscapeSql(section) & "') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'TL') AND (v_employee.section = '" & EscapeSql(section) & "')"
            End If
        ElseIf Step_id = "ST2" Then
            If iStep = 1 Then
                ' Same candidate set as ST1 iStep 1: GL, UL or TL within the division and
                ' group_id.
                SqlStep = "WHERE  (v_employee.division = '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'GL') AND (v_employee.group_id = '" & EscapeSql(Group_ID) & "') OR
                         (v_employee.division = '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'UL') AND (v_employee.group_id = '" & EscapeSql(Group_ID) & "') OR
                         (v_employee.division ='" & EscapeSql(div_Id) & "') AND (v_employee.position = N'TL') AND (v_employee.group_id = '" & EscapeSql(Group_ID) & "')"
            ElseIf iStep = 2 Then
                ' Section scope only, with group_id not used: CS or TM positions in the same
                ' division and section.
                SqlStep = "WHERE  ((v_employee.division =  '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'CS') AND (v_employee.section = '" & EscapeSql(section) & "')) OR
                         ((v_employee.division =  '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'TM') AND (v_employee.section = '" & EscapeSql(section) & "'))"
            End If
        ElseIf Step_id = "ST3" Then
            If iStep = 1 Then
                ' Same text as ST1 iStep 2: GL within the group_id, or CS, TM or TL within the
                ' section.
                SqlStep = "WHERE (v_employee.division = '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'GL') AND (v_employee.group_id = '" & EscapeSql(Group_ID) & "') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'CS') AND (v_employee.section = '" & EscapeSql(section) & "') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'TM') AND (v_employee.section = '" & EscapeSql(section) & "') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'TL') AND (v_employee.section = '" & EscapeSql(section) & "')"
            ElseIf iStep = 2 Then
                ' Division-wide, so the section and group arguments have no effect. Any DDM, CS,
                ' CM or TM in div_Id is a candidate.
                SqlStep = "WHERE (v_employee.division = '" & EscapeSql(div_Id) & "' AND v_employee.position = N'DDM') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "' AND v_employee.position = N'CS') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "' AND v_employee.position = N'CM') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "' AND v_employee.position = N'TM')"
            End If
        ElseIf Step_id = "ST4" Then
            If iStep = 1 Then
                ' Same candidate set as ST2 iStep 2: CS or TM within the division and section.
                SqlStep = "WHERE  ((v_employee.division =  '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'CS') AND (v_employee.section = '" & EscapeSql(section) & "')) OR
                         ((v_employee.division =  '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'TM') AND (v_employee.section = '" & EscapeSql(section) & "'))"
            ElseIf iStep = 2 Then
                ' Division-wide DM, DDM or CM positions.
                SqlStep = "WHERE (v_employee.division = '" & EscapeSql(div_Id) & "' AND v_employee.position = N'DM') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "' AND v_employee.position = N'DDM') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "' AND v_employee.position = N'CM')"
            End If
        ElseIf Step_id = "ST5" Then
            If iStep = 1 Then
                ' Same candidate set as ST3 iStep 2: DDM, CS, CM or TM anywhere in the division.
                SqlStep = "WHERE (v_employee.division = '" & EscapeSql(div_Id) & "' AND v_employee.position = N'DDM') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "' AND v_employee.position = N'CS') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "' AND v_employee.position = N'CM') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "' AND v_employee.position = N'TM')"
            ElseIf iStep = 2 Then
                ' Division-wide DM or CM positions.
                SqlStep = "WHERE (v_employee.division = '" & EscapeSql(div_Id) & "' AND v_employee.position = N'DM') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "'  AND v_employee.position = N'CM')"
            End If
        ElseIf Step_id = "ST6" Then
            If iStep = 1 Then
                ' Same candidate set as ST5 iStep 2.
                SqlStep = "WHERE (v_employee.division = '" & EscapeSql(div_Id) & "' AND v_employee.position = N'DM') OR
                         (v_employee.division =  '" & EscapeSql(div_Id) & "'  AND v_employee.position = N'CM')"
            ElseIf iStep = 2 Then
                ' Division-wide DEGM only; this is the only branch that lists a single position.
                SqlStep = "WHERE (v_employee.division = '" & EscapeSql(div_Id) & "') AND (v_employee.position = N'DEGM')"
            End If
        End If

        ' The branches are bracketed, so the email condition holds for each of them.
        strSQL = strSQL + SqlStep.Replace("WHERE", "WHERE (") + ") AND (NOT (v_employee.email_new IS NULL))"

        Return strSQL
    End Function
    ''' <summary>
    ''' Lists every approval-timestamp row naming empID as the next person at Step 1 for the year.
    ''' Rows are not limited by the lasted flag, so earlier rounds of the same request appear
    ''' alongside the current one.
    ''' </summary>
    Function StrGetRequeseter(empID As String, year As Integer) As String
        Return "SELECT [ID]
      ,[emp_id]
      ,[year]
      ,[Step]
      ,[emp_id_next]
      ,[com_id]
      ,[Name]
      ,[Actions]
      ,[time]
      ,[comment]
      ,[request_id]
      ,[lasted]
        FROM [dbo].[emp_approve_timestamp] Where [emp_id_next] ='" & EscapeSql(empID) & "' AND [Step] = 1 AND [year]=" & year

    End Function
    ''' <summary>
    ''' Seen from the requester's side: takes the Step 1 timestamp row with lasted = 1 for empID and
    ''' year, then joins the employee named in emp_id_next. The result is that person's ID_COM
    ''' (returned as ID), name, section, position and emails, or no rows when no such timestamp
    ''' exists.
    ''' </summary>
    Function StrGetFlowNextStep1(empID As String, year As Integer) As String
        Return "SELECT    dbo.v_employee.ID_COM AS ID, dbo.v_employee.name_en, dbo.v_employee.section, dbo.v_employee.position, dbo.v_employee.email, 
                                        ISNULL(NULLIF(dbo.v_employee.email_new, ''), '-') AS email_new, dbo.v_employee.emp_ID
                            FROM        dbo.emp_approve_timestamp INNER JOIN
                            dbo.v_employee ON dbo.emp_approve_timestamp.emp_id_next = dbo.v_employee.emp_ID
                            WHERE     (dbo.emp_approve_timestamp.lasted = 1) 
                                    AND (dbo.emp_approve_timestamp.Step = 1) 
                                    AND dbo.emp_approve_timestamp.emp_id  ='" & EscapeSql(empID) & "' 
                                    AND dbo.emp_approve_timestamp.year =" & year
    End Function

    ''' <summary>
    ''' Starts from m_approve_process, so each process step except step 4 appears even before the
    ''' request reaches it; those rows carry NULL in every s column. Actions 0 and 1 both read
    ''' 'Next', 2 reads 'Approved', 3 reads 'Rejected', and any other value gives NULL. position
    ''' belongs to the emp_id_next person, not the requester, and the lasted argument chooses
    ''' current (for example 1) or older timestamp rows.
    ''' </summary>
    Function StrGetFlowStatusDetail(reqID As String, lasted As Integer) As String
        Return "SELECT        dbo.m_approve_process.Process, s.request_id, s.empID, s.Name, s.Action, s.time, s.emp_id, s.year,s.position
                                            FROM dbo.m_approve_process LEFT OUTER JOIN
                                (SELECT     dbo.emp_approve_timestamp.request_id,dbo.emp_approve_timestamp.emp_id as empID ,dbo.emp_approve_timestamp.Step, dbo.emp_approve_timestamp.Name, 
                                CASE WHEN Actions = 1 THEN 'Next' WHEN Actions = 2 THEN 'Approved' WHEN Actions = 3 THEN 'Rejected' WHEN Actions = 0 THEN 'Next' END AS Action, dbo.emp_approve_timestamp.time, dbo.emp_approve_timestamp.emp_id, 
                                dbo.emp_approve_timestamp.year, dbo.v_employee.position
                                FROM        dbo.emp_approve_timestamp INNER JOIN
                                dbo.v_employee ON dbo.emp_approve_timestamp.emp_id_next = dbo.v_employee.emp_ID
                                WHERE  dbo.emp_approve_timestamp.request_id = '" & EscapeSql(reqID) & "' AND lasted=" & lasted & " ) AS s ON dbo.m_approve_process.step = s.Step
                            WHERE     NOT (dbo.m_approve_process.Step = 4)"
    End Function

    ''' <summary>
    ''' Returns every column of the emp_approve rows for one employee, year and division.
    ''' </summary>
    Function StrGetFlowStatus(empID As String, div_id As String, year As Integer) As String
        Return "SELECT * FROM emp_approve WHERE emp_id ='" & EscapeSql(empID) & "' AND year =" & year & " AND div_id ='" & EscapeSql(div_id) & "'"
    End Function

    ''' <summary>
    ''' Renames Step_next to Step. There is no division filter, so an employee with rows in several
    ''' divisions for the same year gets one row per division.
    ''' </summary>
    Function StrGetStatus(empID As String, year As Integer) As String
        Return "SELECT     emp_id, year, Step_next AS Step
                            FROM        dbo.emp_approve
                            WHERE     emp_id = '" & EscapeSql(empID) & "' AND year =" & year
    End Function

    ''' <summary>
    ''' Next_Process reads 'Finished' when Step_next is 4; otherwise it reads "(n/3) " followed by
    ''' the process name, for example "(2/3) " plus the name of process step 2. If Step_next has no
    ''' m_approve_process row, the concatenation with NULL yields NULL under the server's default
    ''' setting. The inner join to the PM derived table keeps only employees whose position has a
    ''' permission-level row. Rows from every year are listed.
    ''' </summary>
    Function StrGetFlowStatusList(div_Id As String, permission As Integer, level As Integer) As String
        Dim strSQL As String = "SELECT     dbo.emp_approve.emp_id, dbo.v_employee.name_th,dbo.v_employee.name_en, dbo.v_employee.department, dbo.v_employee.section, dbo.emp_approve.div_id, dbo.v_employee.position, dbo.v_employee.Qualification, dbo.v_employee.job_id, dbo.v_employee.step_id, 
                                        dbo.v_employee.group_id, CASE WHEN Step_next = 4 THEN 'Finished' ELSE '(' + CAST(Step_next AS varchar) + '/3) ' + Process END AS Next_Process, dbo.emp_approve.year, dbo.m_approve_process.Step
                            FROM        dbo.emp_approve LEFT OUTER JOIN
                            dbo.m_approve_process ON dbo.emp_approve.Step_next = dbo.m_approve_process.Step LEFT OUTER JOIN
                            dbo.v_employee ON dbo.emp_approve.emp_id = dbo.v_employee.emp_ID INNER JOIN 

                                (SELECT  dbo.v_employee.emp_ID, dbo.v_employee.division 
                                    FROM  dbo.m_permission_level INNER JOIN
                                    dbo.v_employee ON dbo.m_permission_level.position = dbo.v_employee.position LEFT OUTER JOIN
                                    dbo.emp_register ON dbo.v_employee.Division = dbo.emp_register.div_id AND dbo.v_employee.emp_ID = dbo.emp_register.emp_ID"
        ' Only permission 3 narrows by level; any other permission value sees all levels. With
        ' level 2, only employees whose position maps to user_level 2 or higher remain.
        If permission = 3 Then
            strSQL = strSQL & " WHERE user_level >=" & level
        End If
        ' Closes PM after the optional WHERE, because that condition must filter inside the
        ' derived table rather than the outer query.
        strSQL = strSQL & ") AS PM ON dbo.emp_approve.emp_id=PM.emp_ID AND dbo.emp_approve.div_id=PM.division"

        ' The division filter goes on the outer emp_approve rows, after the derived table is
        ' closed.
        strSQL = strSQL & " WHERE  dbo.emp_approve.div_id = '" & EscapeSql(div_Id) & "'"

        Return strSQL
    End Function
    ''' <summary>
    ''' Lists requests waiting on MyEmpID: the timestamp row must name MyEmpID as next person, be
    ''' the latest (lasted = 1), have Actions 1, and sit at the request's current Step_next for the
    ''' same year. Unlike the division list, a Step_next of 4 or more shows the bare process name
    ''' instead of 'Finished'.
    ''' </summary>
    Function StrGetFlowStatusListMy(MyEmpID As String, empID As String, year As Integer) As String
        Dim strSQL As String = "SELECT     dbo.emp_approve.emp_id, dbo.v_employee.name_th,dbo.v_employee.name_en, dbo.v_employee.department, dbo.v_employee.section, dbo.emp_approve.div_id, dbo.v_employee.position, dbo.v_employee.Qualification, dbo.v_employee.job_id, dbo.v_employee.step_id, 
                            dbo.v_employee.group_id, CASE WHEN Step_next < 4 THEN '(' + CAST(Step_next AS varchar) + '/3) ' + Process ELSE Process END AS Next_Process, dbo.emp_approve.year, dbo.m_approve_process.Step, dbo.emp_approve_timestamp.emp_id_next
                            FROM        dbo.emp_approve INNER JOIN
                            dbo.emp_approve_timestamp ON dbo.emp_approve.emp_id = dbo.emp_approve_timestamp.emp_id AND dbo.emp_approve.year = dbo.emp_approve_timestamp.year AND dbo.emp_approve.Step_next = dbo.emp_approve_timestamp.Step LEFT OUTER JOIN
                            dbo.m_approve_process ON dbo.emp_approve.Step_next = dbo.m_approve_process.Step LEFT OUTER JOIN
                            dbo.v_employee ON dbo.emp_approve.emp_id = dbo.v_employee.emp_ID
                            WHERE      dbo.emp_approve_timestamp.emp_id_next = '" & EscapeSql(MyEmpID) & "' AND dbo.emp_approve_timestamp.lasted = 1 AND dbo.emp_approve_timestamp.Actions = 1"
        ' Visual Basic compares a String with Nothing as if it were "", so both Nothing and an
        ' empty empID skip this narrowing. The year argument only takes effect when empID is
        ' given.
        If empID <> Nothing Then
            strSQL = strSQL & " AND  dbo.emp_approve_timestamp.emp_id = '" & EscapeSql(empID) & "' AND dbo.emp_approve_timestamp.year = " & year
        End If
        Return strSQL
    End Function
    Function StrGetApproveProcess() As String
        Return "SELECT [Step],[Process] FROM [dbo].[m_approve_process]"
    End Function
    Function StrGetPath() As String
        Return "Select * FROM m_path"
    End Function
    ''' <summary>
    ''' Returns each year that has grade rows in the division, newest first. The Display column is
    ''' the year converted to varchar(10), for list controls that need a text field.
    ''' </summary>
    Function StrListTargetYear(div_Id As String) As String
        Return "Select [year], CONVERT(varchar(10), year) As Display from [v_emp_grade] GROUP BY [year],[division] HAVING [division ] ='" & EscapeSql(div_Id) & "' ORDER BY [year] DESC"
    End Function
    ''' <summary>
    ''' GROUP BY makes the division list distinct.
    ''' </summary>
    Function StrGetDiv(div_Id As String) As String
        Dim strSQL As String = "SELECT division FROM v_employee GROUP BY division "
        ' Nothing or "" returns all divisions. "D1" gives "... GROUP BY division HAVING(division =
        ' 'D1') ORDER BY division", which returns one row when D1 exists and none otherwise.
        If div_Id <> Nothing Then
            strSQL = strSQL & "HAVING(division = '" & EscapeSql(div_Id) & "')"
        End If
        strSQL = strSQL & " ORDER BY division"
        Return strSQL
    End Function
    ''' <summary>
    ''' Grouping on department and division while fixing the division yields one row per department
    ''' of that division.
    ''' </summary>
    Function StrGetDept(div_id As String) As String
        Return "SELECT department FROM v_employee GROUP BY department, division HAVING (division = '" & EscapeSql(div_id) & "')  order by department"
    End Function
    ''' <summary>
    ''' Sections are grouped per department, so each section name appears once for the given
    ''' department.
    ''' </summary>
    Function StrGetSection(dept_id As String) As String
        Return "SELECT section FROM v_employee GROUP BY section, department HAVING (department = '" & EscapeSql(dept_id) & "')  order by section"
    End Function
    ''' <summary>
    ''' Id and name pairs of the jobs defined for one division.
    ''' </summary>
    Function StrListJob(div As String) As String
        Return "select [job_id],[job_name] from [m_job] where div_id='" & EscapeSql(div) & "'"
    End Function
    Function StrListStep() As String
        Return "select * from [m_step]"
    End Function
    ''' <summary>
    ''' The division is required; department and category are optional. A category of 0 means no
    ''' category filter, and 2 appends " and category =2" as a bare number.
    ''' </summary>
    Function StrTarget_all(divId As String, deptId As String, category As Byte) As String
        Dim strTarget As String = "SELECT * FROM target_all where [div_id] = '" & EscapeSql(divId) & "'"
        ' A Nothing or empty deptId keeps every department.
        If deptId <> Nothing Then
            strTarget = strTarget & " And [dept_id] = '" & EscapeSql(deptId) & "'"
        End If
        If category <> 0 Then
            strTarget = strTarget & " and category =" & category
        End If
        Return strTarget
    End Function
    ''' <summary>
    ''' This and the next five functions each return every column of one table filtered only by
    ''' div_id, with no ORDER BY, so row order is whatever the server returns.
    ''' </summary>
    Function StrPolicy(div As String) As String
        Return "SELECT * FROM policy WHERE div_id ='" & EscapeSql(div) & "'"
    End Function
    Function StrPolicyYearly(div As String) As String
        Return "SELECT * FROM policy_year WHERE div_id ='" & EscapeSql(div) & "'"
    End Function
    Function StrGetTargetYear(div As String) As String
        Return "SELECT * FROM target_all_year WHERE div_id ='" & EscapeSql(div) & "'"
    End Function
    Function StrGetPlanActivity(div As String) As String
        Return "SELECT * FROM plan_activities WHERE div_id ='" & EscapeSql(div) & "'"
    End Function
    Function StrGetPlanPIC(div As String) As String
        Return "SELECT * FROM plan_pic WHERE div_id ='" & EscapeSql(div) & "'"
    End Function
    Function StrGetPlanTrainer(div As String) As String
        Return "SELECT * FROM plan_trainer WHERE div_id ='" & EscapeSql(div) & "'"
    End Function

    ''' <summary>
    ''' Grade conditions configured for one division.
    ''' </summary>
    Function StrGetGradeCondition(divId As String) As String
        Return "select * from [m_grade_condition] where [div_id] = '" & EscapeSql(divId) & "'"
    End Function
    ''' <summary>
    ''' Starts from m_grade and left-joins employees, so each grade in m_grade appears at least
    ''' once, with NULL employee columns when nobody holds it. Callers can therefore count per
    ''' grade, including zeros.
    ''' </summary>
    Function StrGetRptResult_Step_Job(divId As String, dept As String, sec As String, year As Integer) As String
        Dim strSQL As String = "SELECT a.emp_ID, m_grade.grade, a.job_id, a.step_id, a.year, a.division, a.department as dept, a.section
                        FROM dbo.m_grade LEFT OUTER JOIN
                             (SELECT dbo.v_emp_grade.emp_ID, v_emp_grade.grade, dbo.v_emp_grade.job_id, dbo.v_emp_grade.step_id, dbo.v_emp_grade.year, dbo.v_emp_grade.division, dbo.v_emp_grade.department, dbo.v_emp_grade.section
                        FROM  dbo.v_emp_grade "
        ' A year of 0 adds an inner join to v_MxYear_grade and keeps only rows whose year equals
        ' its MxYear for the same employee and division. Any other year is an exact match.
        If year = 0 Then
            strSQL = strSQL & " INNER JOIN dbo.v_MxYear_grade ON dbo.v_emp_grade.emp_ID = dbo.v_MxYear_grade.emp_ID And dbo.v_emp_grade.division = dbo.v_MxYear_grade.div_id And dbo.v_emp_grade.year = dbo.v_MxYear_grade.MxYear"
            strSQL = strSQL & " WHERE  v_emp_grade.division = '" & EscapeSql(divId) & "'"
        Else
            strSQL = strSQL & " WHERE  v_emp_grade.division = '" & EscapeSql(divId) & "'"
            strSQL = strSQL & " And  v_emp_grade.year = " & year
        End If
        ' Department and section filters sit inside the derived table, so they remove employees
        ' but never remove grades from the outer list.
        If dept <> Nothing Then
            strSQL = strSQL & " And v_emp_grade.department = '" & EscapeSql(dept) & "'"
        End If
        If sec <> Nothing Then
            strSQL = strSQL & "And v_emp_grade.section = '" & EscapeSql(sec) & "'"
        End If
        ' Closes derived table a. Joining on grade ties each employee row to its m_grade entry.
        strSQL = strSQL & ") AS a ON dbo.m_grade.grade = a.grade"

        Return strSQL
    End Function

    ''' <summary>
    ''' Same shape as StrGetRptResult_Step_Job, but grade_nextyear is aliased as grade. Rows are
    ''' therefore grouped by each employee's next-year grade, not the current one.
    ''' </summary>
    Function StrGetRptTargetNext_Step_Job(divId As String, dept As String, sec As String, year As Integer) As String
        Dim strSQL As String = "SELECT a.emp_ID, m_grade.grade, a.job_id, a.step_id, a.year, a.division, a.department as dept, a.section
                        FROM dbo.m_grade LEFT OUTER JOIN
                             (SELECT dbo.v_emp_grade.emp_ID, dbo.v_emp_grade.grade_nextyear as grade, dbo.v_emp_grade.job_id, dbo.v_emp_grade.step_id, dbo.v_emp_grade.year, dbo.v_emp_grade.division, dbo.v_emp_grade.department, dbo.v_emp_grade.section
                        FROM  dbo.v_emp_grade "
        ' Year 0 uses the v_MxYear_grade join; any other year filters exactly.
        If year = 0 Then
            strSQL = strSQL & " INNER JOIN dbo.v_MxYear_grade ON dbo.v_emp_grade.emp_ID = dbo.v_MxYear_grade.emp_ID And dbo.v_emp_grade.division = dbo.v_MxYear_grade.div_id And dbo.v_emp_grade.year = dbo.v_MxYear_grade.MxYear"
            strSQL = strSQL & " WHERE v_emp_grade.division = '" & EscapeSql(divId) & "'"
        Else
            strSQL = strSQL & " WHERE  v_emp_grade.division = '" & EscapeSql(divId) & "'"
            strSQL = strSQL & " And  v_emp_grade.year = " & year
        End If
        If dept <> Nothing Then
            strSQL = strSQL & " And v_emp_grade.department = '" & EscapeSql(dept) & "'"
        End If
        If sec <> Nothing Then
            strSQL = strSQL & "And v_emp_grade.section = '" & EscapeSql(sec) & "'"
        End If
        strSQL = strSQL & ") AS a ON dbo.m_grade.grade = a.grade"
        Return strSQL
    End Function

    ''' <summary>
    ''' Every m_pmethod row appears. COUNT(a.p_method_id) counts only matched assessment rows, so a
    ''' method nobody used shows this_Year 0. Questions are walked through subtask and subject only
    ''' to reach the assessment rows; m_subject.div_id is selected but not filtered.
    ''' </summary>
    Function StrGetRptMethodThisyear(divId As String, dept As String, sec As String, jobID As String, stepID As String, year As Integer) As String
        Dim strSQL As String = "SELECT  dbo.m_pmethod.method_id, dbo.m_pmethod.p_method_name, dbo.m_pmethod.f_method_id, COUNT(a.p_method_id) AS this_Year
                            FROM dbo.m_pmethod LEFT OUTER JOIN
                             (SELECT dbo.emp_assessment.emp_id, dbo.v_emp_register.division, dbo.v_emp_register.department, dbo.v_emp_register.section, dbo.v_emp_register.job_id, dbo.v_emp_register.step_id, dbo.emp_assessment.p_method_id, 
                         dbo.emp_assessment.year, dbo.m_subject.div_id
                        FROM dbo.m_subtask INNER JOIN
                         dbo.m_subject ON dbo.m_subtask.subject_id = dbo.m_subject.subject_id INNER JOIN
                         dbo.m_question ON dbo.m_subtask.subtask_id = dbo.m_question.subtask_id INNER JOIN
                         dbo.emp_assessment ON dbo.m_question.question_id = dbo.emp_assessment.question_id INNER JOIN
                         dbo.v_emp_register ON dbo.emp_assessment.emp_id = dbo.v_emp_register.emp_ID AND dbo.emp_assessment.div_id = dbo.v_emp_register.division
        WHERE dbo.v_emp_register.division ='" & EscapeSql(divId) & "'"
        ' Here a year of 0 means all years, unlike the grade reports, where 0 selects by
        ' v_MxYear_grade.
        If year <> 0 Then
            strSQL = strSQL & "AND dbo.emp_assessment.year = " & year
        End If
        If dept <> Nothing Then
            strSQL = strSQL & "And dbo.v_emp_register.department = '" & EscapeSql(dept) & "'"
        End If
        If sec <> Nothing Then
            strSQL = strSQL & "And dbo.v_emp_register.section = '" & EscapeSql(sec) & "'"
        End If
        ' Job and step filters come from the registration view, so they apply to the employee's
        ' registered job and step rather than the question's subject.
        If jobID <> Nothing Then
            strSQL = strSQL & "And dbo.v_emp_register.job_id = '" & EscapeSql(jobID) & "'"
        End If
        If stepID <> Nothing Then
            strSQL = strSQL & "And dbo.v_emp_register.step_id = '" & EscapeSql(stepID) & "'"
        End If
        ' The derived table closes here; the grouping keeps one row per method with its count.
        strSQL = strSQL & ") AS a ON m_pmethod.p_method_id = a.p_method_id
        GROUP BY m_pmethod.method_id,m_pmethod.p_method_name,m_pmethod.f_method_id
        ORDER BY m_pmethod.method_id"
        Return strSQL
    End Function
    ''' <summary>
    ''' Returns one row per planned next-year method item with weight_ratio as score. Nothing is
    ''' aggregated, so the caller totals the scores per f_method_id.
    ''' </summary>
    Function StrGetRptMethodNextyear(divId As String, dept As String, sec As String, jobID As String, stepID As String, year As Integer) As String
        Dim strSQL As String = "SELECT dbo.emp_plan_nextyear_list.f_method_id, dbo.emp_plan_nextyear_list.weight_ratio AS score, dbo.v_emp_grade.year
                        FROM   dbo.emp_plan_nextyear_list INNER JOIN
                         dbo.v_emp_grade ON dbo.emp_plan_nextyear_list.emp_ID = dbo.v_emp_grade.emp_ID AND dbo.emp_plan_nextyear_list.div_id = dbo.v_emp_grade.division"
        ' Year 0 matches the plan rows to the v_MxYear_grade year of each employee and division.
        If year = 0 Then
            strSQL = strSQL & " INNER JOIN dbo.v_MxYear_grade ON dbo.v_emp_grade.year = dbo.v_MxYear_grade.MxYear And dbo.v_emp_grade.emp_ID = dbo.v_MxYear_grade.emp_ID And dbo.v_emp_grade.div_id = dbo.v_MxYear_grade.div_id"
            strSQL = strSQL & " WHERE v_emp_grade.division ='" & EscapeSql(divId) & "'"
        Else
            strSQL = strSQL & " WHERE  v_emp_grade.division = '" & EscapeSql(divId) & "'"
            strSQL = strSQL & " And  v_emp_grade.year = " & year
        End If

        If dept <> Nothing Then
            strSQL = strSQL & "And v_emp_grade.department = '" & EscapeSql(dept) & "'"
        End If
        If sec <> Nothing Then
            strSQL = strSQL & "And v_emp_grade.section = '" & EscapeSql(sec) & "'"
        End If
        If jobID <> Nothing Then
            strSQL = strSQL & "And v_emp_grade.job_id = '" & EscapeSql(jobID) & "'"
        End If
        If stepID <> Nothing Then
            strSQL = strSQL & "And v_emp_grade.step_id = '" & EscapeSql(stepID) & "'"
        End If
        Return strSQL
    End Function
    ''' <summary>
    ''' The inner query counts questions per step, pdca value and division; the outer query sums
    ''' across steps. If pdca value X has 3 questions in ST1 and 4 in ST2, no stepID gives item 7
    ''' for X, while "ST1" gives 3.
    ''' </summary>
    Function StrRptPDCAItems(divId As String, stepID As String) As String
        Dim strSQL As String = "SELECT pdca, SUM(Item) AS item
        FROM (SELECT m_question.pdca, COUNT(dbo.m_question.pdca) AS Item, m_subject.step_id
        FROM m_question INNER JOIN m_subtask ON m_question.subtask_id = m_subtask.subtask_id INNER JOIN
        m_subject ON m_subtask.subject_id = m_subject.subject_id GROUP BY m_subject.step_id,m_question.pdca,dbo.m_subject.div_id HAVING  (dbo.m_subject.div_id = '" & EscapeSql(divId) & "')"
        ' The step condition extends the inner HAVING, so it must be appended before the derived
        ' table is closed.
        If stepID <> Nothing Then
            strSQL = strSQL & " and (m_subject.step_id ='" & EscapeSql(stepID) & "')"
        End If
        strSQL = strSQL & ") AS a GROUP BY pdca "
        Return strSQL
    End Function
    ''' <summary>
    ''' Counts assessment rows per pdca value for employees who match the filters. The join is
    ''' inner, so pdca values with no answers are absent rather than 0, and results must be paired
    ''' with StrRptPDCAItems by pdca.
    ''' </summary>
    Function StrRptPDCACando(div_id As String, dept_id As String, sect_id As String, jobID As String, stepID As String, year As Integer) As String
        Dim strSQL As String = "Select v_m_question.pdca, COUNT(v_m_question.pdca) AS CanDo FROM v_m_question INNER JOIN
                    (SELECT  dbo.emp_assessment.emp_id, dbo.emp_assessment.question_id, dbo.emp_assessment.year, dbo.v_emp_register.division, dbo.v_emp_register.department, dbo.v_emp_register.section, dbo.v_emp_register.job_id, 
                         dbo.v_emp_register.step_id
                    FROM dbo.m_subtask INNER JOIN
                         dbo.m_subject ON dbo.m_subtask.subject_id = dbo.m_subject.subject_id INNER JOIN
                         dbo.m_question ON dbo.m_subtask.subtask_id = dbo.m_question.subtask_id INNER JOIN
                         dbo.emp_assessment ON dbo.m_question.question_id = dbo.emp_assessment.question_id INNER JOIN
                         dbo.v_emp_register ON dbo.emp_assessment.emp_id = dbo.v_emp_register.emp_ID AND dbo.emp_assessment.div_id = dbo.v_emp_register.division
                    WHERE  dbo.v_emp_register.division = '" & EscapeSql(div_id) & "'"
        ' A year of 0 counts answers from all years.
        If year <> 0 Then
            strSQL = strSQL & " AND dbo.emp_assessment.year = " & year
        End If
        If dept_id <> Nothing Then
            strSQL = strSQL & " AND dbo.v_emp_register.department = '" & EscapeSql(dept_id) & "'"
        End If
        If sect_id <> Nothing Then
            strSQL = strSQL & "And dbo.v_emp_register.section = '" & EscapeSql(sect_id) & "'"
        End If
        If jobID <> Nothing Then
            strSQL = strSQL & "And dbo.v_emp_register.job_id = '" & EscapeSql(jobID) & "'"
        End If
        If stepID <> Nothing Then
            strSQL = strSQL & "And dbo.v_emp_register.step_id = '" & EscapeSql(stepID) & "'"
        End If
        strSQL = strSQL & " ) AS a ON v_m_question.question_id = a.question_id GROUP BY v_m_question.pdca"
        Return strSQL
    End Function
    ''' <summary>
    ''' Derived table a holds one row per subject with its question count. Derived table b holds one
    ''' row per employee and subject with that employee's answer count (emp_id). After the join,
    ''' SUM(a.CountQ) is the question count times the number of b rows in the group. For a subject
    ''' with 10 questions answered by three employees of one job with 4, 6 and 5 answers, the row
    ''' shows CountQ 30, emp_id 15 and CountEmp 3.
    ''' </summary>
    Function StrGetRptSubject(div_id As String, dept_id As String, sect_id As String) As String
        Dim strSQL As String = "SELECT  m_subject.step_id, m_subject.subject_id, '[' + m_subject.subject_id + '] ' + m_subject.subject_nameEn AS subject_name, SUM(a.CountQ) AS CountQ, SUM(b.emp_id) AS emp_id, COUNT(b.persons) 
                         AS CountEmp, b.job_id, m_subject.div_id
                          FROM  (SELECT  m_subtask.subject_id, COUNT(m_question.question_id) AS CountQ
                          FROM   dbo.m_subtask AS m_subtask INNER JOIN
                                                    dbo.m_question AS m_question ON m_subtask.subtask_id = m_question.subtask_id INNER JOIN
                                                    dbo.m_subject AS m_subject ON m_subtask.subject_id = m_subject.subject_id
                          GROUP BY m_subtask.subject_id) AS a INNER JOIN
                          dbo.m_subject AS m_subject ON a.subject_id = m_subject.subject_id LEFT OUTER JOIN
                             (SELECT dbo.emp_register.step_id, COUNT(dbo.emp_assessment.emp_id) AS emp_id, dbo.v_employee.emp_ID AS persons, dbo.emp_register.job_id, dbo.v_employee.division, m_subtask_1.subject_id, 
                                                         dbo.v_employee.department, dbo.v_employee.section
                               FROM  dbo.emp_assessment INNER JOIN
                                                         dbo.emp_register ON dbo.emp_assessment.emp_id = dbo.emp_register.emp_ID AND dbo.emp_assessment.div_id = dbo.emp_register.div_id INNER JOIN
                                                         dbo.v_employee ON dbo.emp_register.emp_ID = dbo.v_employee.emp_ID AND dbo.emp_register.div_id = dbo.v_employee.division INNER JOIN
                                                         dbo.m_question AS m_question_1 ON dbo.emp_assessment.question_id = m_question_1.question_id INNER JOIN
                                                         dbo.m_subtask AS m_subtask_1 ON m_question_1.subtask_id = m_subtask_1.subtask_id INNER JOIN
                                                         dbo.m_subject AS m_subject_1 ON m_subtask_1.subject_id = m_subject_1.subject_id AND dbo.emp_register.step_id = m_subject_1.step_id
                               GROUP BY dbo.emp_register.step_id, dbo.emp_register.job_id, dbo.v_employee.division, m_subtask_1.subject_id, dbo.v_employee.department, dbo.v_employee.section, dbo.emp_register.div_id, dbo.v_employee.emp_ID
                     HAVING (dbo.v_employee.division = '" & EscapeSql(div_id) & "')"
        ' The department and section conditions extend b's HAVING. Subjects whose employees are
        ' all filtered out still appear, with NULL job_id.
        If dept_id <> Nothing Then
            strSQL = strSQL & "AND v_employee.department = '" & EscapeSql(dept_id) & "'"
        End If

        If sect_id <> Nothing Then
            strSQL = strSQL & "And v_employee.section = '" & EscapeSql(sect_id) & "'"
        End If

        ' The outer HAVING limits subjects to the division; rows are ordered by step.
        strSQL = strSQL & ") AS b ON m_subject.subject_id = b.subject_id
        GROUP BY m_subject.step_id, m_subject.subject_id, '[' + m_subject.subject_id + '] ' + m_subject.subject_nameEn, b.job_id, m_subject.div_id
        HAVING  (m_subject.div_id = '" & EscapeSql(div_id) & "')
        ORDER BY m_subject.step_id"
        Return strSQL
    End Function
    ''' <summary>
    ''' Same construction as StrGetRptSubject but one level down, per subtask. a counts questions
    ''' per subtask and b counts each employee's answers per subtask, with the same multiplication
    ''' of CountQ by matched employee rows.
    ''' </summary>
    Function StrGetRptSubtask(div_id As String, dept_id As String, sect_id As String) As String
        Dim strSQL As String = "SELECT  dbo.m_subject.step_id, dbo.m_subtask.subtask_id, '[' + dbo.m_subtask.subtask_id + '] ' + dbo.m_subtask.subtask_nameEn AS subtask_name, SUM(a.CountQ) AS CountQ, SUM(b.emp_id) AS emp_id, 
                         b.job_id, COUNT(b.persons) AS countEMP
                            FROM dbo.m_subtask INNER JOIN
                             (SELECT  m_subtask_2.subtask_id, COUNT(dbo.m_question.question_id) AS CountQ
                               FROM  dbo.m_subtask AS m_subtask_2 INNER JOIN
                                                         dbo.m_question ON m_subtask_2.subtask_id = dbo.m_question.subtask_id
                               GROUP BY m_subtask_2.subtask_id) AS a ON dbo.m_subtask.subtask_id = a.subtask_id INNER JOIN
                                dbo.m_subject ON dbo.m_subtask.subject_id = dbo.m_subject.subject_id LEFT OUTER JOIN
                             (SELECT  dbo.emp_register.step_id, COUNT(dbo.emp_assessment.emp_id) AS emp_id, dbo.v_employee.emp_ID AS persons, dbo.emp_register.job_id, dbo.v_employee.division, m_subtask_1.subject_id, 
                                                         dbo.v_employee.department, dbo.v_employee.section, m_subtask_1.subtask_id
                               FROM  dbo.emp_assessment INNER JOIN
                                                         dbo.emp_register ON dbo.emp_assessment.emp_id = dbo.emp_register.emp_ID AND dbo.emp_assessment.div_id = dbo.emp_register.div_id INNER JOIN
                                                         dbo.v_employee ON dbo.emp_register.emp_ID = dbo.v_employee.emp_ID AND dbo.emp_register.div_id = dbo.v_employee.division INNER JOIN
                                                         dbo.m_question AS m_question_1 ON dbo.emp_assessment.question_id = m_question_1.question_id INNER JOIN
                                                         dbo.m_subtask AS m_subtask_1 ON m_question_1.subtask_id = m_subtask_1.subtask_id INNER JOIN
                                                         dbo.m_subject AS m_subject_1 ON m_subtask_1.subject_id = m_subject_1.subject_id AND dbo.emp_register.step_id = m_subject_1.step_id
                               GROUP BY dbo.emp_register.step_id, dbo.emp_register.job_id, dbo.v_employee.division, m_subtask_1.subject_id, dbo.v_employee.department, dbo.v_employee.section, dbo.emp_register.div_id, dbo.v_employee.emp_ID, 
                                                         m_subtask_1.subtask_id
        HAVING  (v_employee.division = '" & EscapeSql(div_id) & "')"
        ' Optional filters join b's HAVING before the derived table is closed.
        If dept_id <> Nothing Then
            strSQL = strSQL & "AND v_employee.department = '" & EscapeSql(dept_id) & "'"
        End If

        If sect_id <> Nothing Then
            strSQL = strSQL & "And v_employee.section = '" & EscapeSql(sect_id) & "'"
        End If
        strSQL = strSQL & ") AS b ON dbo.m_subtask.subtask_id = b.subtask_id
                GROUP BY dbo.m_subject.step_id, dbo.m_subtask.subtask_id, '[' + dbo.m_subtask.subtask_id + '] ' + dbo.m_subtask.subtask_nameEn, b.job_id, dbo.m_subject.div_id
                HAVING  (dbo.m_subject.div_id = '" & EscapeSql(div_id) & "')
                ORDER BY dbo.m_subject.step_id"
        Return strSQL
    End Function

    ''' <summary>
    ''' A stored grade A is shown as A+ when the examination flags meet the step rule: ST1/ST2 need
    ''' objectiveTest = 1, ST3/ST4 need both objectiveTest and interview = 1, ST5/ST6 need interview
    ''' = 1. For example, ST3 grade A with objectiveTest 1 and interview 0 stays A. With no
    ''' examination row the flags are NULL and the stored grade is shown.
    ''' </summary>
    Function StrGetRptGrade(divId As String, dept_id As String, sect_id As String, stepID As String, grade As String, year As Integer) As String
        Dim strSQL As String = "SELECT dbo.v_emp_grade.emp_ID, dbo.v_emp_grade.name_en AS name, dbo.v_emp_grade.department, dbo.v_emp_grade.position, dbo.v_emp_grade.job_id, dbo.v_emp_grade.step_id, 
                    CASE WHEN v_emp_grade.grade = 'A' AND (v_emp_grade.step_id = 'ST1' OR v_emp_grade.step_id = 'ST2') AND objectiveTest = 1 THEN 'A+' 
                         WHEN v_emp_grade.grade = 'A' AND (v_emp_grade.step_id = 'ST3' OR v_emp_grade.step_id = 'ST4') AND (objectiveTest = 1 AND interview = 1) THEN 'A+' 
                         WHEN v_emp_grade.grade = 'A' AND (v_emp_grade.step_id = 'ST5' OR v_emp_grade.step_id = 'ST6') AND interview = 1 THEN 'A+' ELSE v_emp_grade.grade END AS grade,
                         dbo.v_emp_grade.grade_nextyear, dbo.v_emp_grade.certifier, dbo.v_emp_grade.approver, dbo.v_emp_grade.committee, dbo.v_emp_grade.year
                        FROM  dbo.v_emp_grade"
        ' The examination join must come before the year branch, because the branch may add
        ' another JOIN and then starts the WHERE clause.
        strSQL = strSQL & " LEFT OUTER JOIN dbo.emp_examination ON dbo.v_emp_grade.year = dbo.emp_examination.year AND dbo.v_emp_grade.step_id = dbo.emp_examination.step_id AND dbo.v_emp_grade.emp_ID = dbo.emp_examination.emp_ID"
        ' Year 0 keeps rows whose year equals v_MxYear_grade.MxYear; any other year filters
        ' exactly.
        If year = 0 Then
            strSQL = strSQL & " INNER JOIN dbo.v_MxYear_grade ON dbo.v_emp_grade.year = dbo.v_MxYear_grade.MxYear And dbo.v_emp_grade.emp_ID = dbo.v_MxYear_grade.emp_ID And dbo.v_emp_grade.div_id = dbo.v_MxYear_grade.div_id"
            strSQL = strSQL & " WHERE v_emp_grade.division ='" & EscapeSql(divId) & "'"
        Else
            strSQL = strSQL & " WHERE  v_emp_grade.division = '" & EscapeSql(divId) & "'"
            strSQL = strSQL & " And  v_emp_grade.year = " & year
        End If

        If dept_id <> Nothing Then
            strSQL = strSQL & " And v_emp_grade.department = '" & EscapeSql(dept_id) & "'"
        End If

        If sect_id <> Nothing Then
            strSQL = strSQL & "And v_emp_grade.section = '" & EscapeSql(sect_id) & "'"
        End If
        If stepID <> Nothing Then
            strSQL = strSQL & "And v_emp_grade.step_id = '" & EscapeSql(stepID) & "'"
        End If
        ' The filter tests the stored grade, not the computed one. Passing "A" returns rows
        ' displayed as both A and A+, and "A+" matches only rows stored as A+.
        If grade <> Nothing Then
            strSQL = strSQL & " AND v_emp_grade.grade ='" & EscapeSql(grade) & "'"
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Subjects of one step and division, sorted by English name, used as the column set for the
    ''' ranking below.
    ''' </summary>
    Function StrGetRptSubjectRank(divId As String, stepID As String) As String
        Return "Select  subject_id,subject_nameEn As subject_name, step_id FROM m_subject where [step_id] = '" & EscapeSql(stepID) & "' and div_id = '" & EscapeSql(divId) & "' ORDER BY subject_name"
    End Function
    ''' <summary>
    ''' The nested "ON ... ON ... ON" form joins assessments to questions, subtasks and subjects,
    ''' then the per-subject question counts Q, then the registration view. score is the number of
    ''' answer rows per employee and subject, and CountQ is that subject's question total. emp_grade
    ''' is right-outer-joined through v_MxYear_grade, so employees without a matching grade row are
    ''' kept with NULL certifier, approver and committee.
    ''' </summary>
    Function StrGetRptToprank(divId As String, dept_id As String, sect_id As String, stepID As String) As String
        Dim strSQL As String = "SELECT        dbo.m_subject.subject_id, dbo.m_subject.subject_nameEn AS subject_name, dbo.v_emp_register.step_id, COUNT(dbo.v_emp_register.emp_ID) AS score, dbo.v_emp_register.emp_ID, dbo.v_emp_register.name_en AS name, 
                         dbo.v_emp_register.division, dbo.v_emp_register.department, Q.CountQ, dbo.emp_grade.certifier, dbo.emp_grade.approver, dbo.emp_grade.committee
                        FROM  dbo.emp_grade INNER JOIN
                         dbo.v_MxYear_grade ON dbo.emp_grade.div_id = dbo.v_MxYear_grade.div_id AND dbo.emp_grade.year = dbo.v_MxYear_grade.MxYear AND dbo.emp_grade.emp_ID = dbo.v_MxYear_grade.emp_ID RIGHT OUTER JOIN
                             (SELECT  m_subtask_1.subject_id, COUNT(m_question_1.question_id) AS CountQ
                               FROM    dbo.m_subtask AS m_subtask_1 INNER JOIN
                                       dbo.m_question AS m_question_1 ON m_subtask_1.subtask_id = m_question_1.subtask_id
                               GROUP BY m_subtask_1.subject_id) AS Q INNER JOIN
                         dbo.m_subtask AS m_subtask INNER JOIN
                         dbo.m_subject ON m_subtask.subject_id = dbo.m_subject.subject_id INNER JOIN
                         dbo.emp_assessment INNER JOIN
                         dbo.m_question AS m_question ON dbo.emp_assessment.question_id = m_question.question_id ON m_subtask.subtask_id = m_question.subtask_id ON Q.subject_id = dbo.m_subject.subject_id INNER JOIN
                         dbo.v_emp_register ON dbo.emp_assessment.emp_id = dbo.v_emp_register.emp_ID AND dbo.emp_assessment.div_id = dbo.v_emp_register.division ON dbo.emp_grade.emp_ID = dbo.v_emp_register.emp_ID AND 
                         dbo.emp_grade.div_id = dbo.v_emp_register.division
                        GROUP BY dbo.m_subject.subject_nameEn, dbo.v_emp_register.step_id, dbo.v_emp_register.emp_ID, dbo.v_emp_register.name_en, dbo.v_emp_register.division, dbo.v_emp_register.department, Q.CountQ, 
                         dbo.m_subject.div_id, dbo.m_subject.subject_id, dbo.emp_grade.certifier, dbo.emp_grade.approver, dbo.emp_grade.committee,dbo.v_emp_register.section
         Having  dbo.v_emp_register.step_id ='" & EscapeSql(stepID) & "' AND (dbo.v_emp_register.division = '" & EscapeSql(divId) & "')"
        ' department and section are in the GROUP BY, which is why they can be tested in this
        ' HAVING clause.
        If dept_id <> Nothing Then
            strSQL = strSQL & " AND dbo.v_emp_register.department = '" & EscapeSql(dept_id) & "'"
        End If

        If sect_id <> Nothing Then
            strSQL = strSQL & "And dbo.v_emp_register.section = '" & EscapeSql(sect_id) & "'"
        End If
        Return strSQL
    End Function

    ''' <summary>
    ''' One row per special-ability record of an employee in the division. The employee id comes
    ''' back under the column name Expr1. The right outer join keeps abilities of employees who have
    ''' no emp_grade row at the v_MxYear_grade year, with NULL certifier, approver and committee.
    ''' </summary>
    Function StrGetRptSpecial(div_id As String, dept_id As String, sect_id As String) As String
        Dim strSQL As String = "SELECT dbo.v_employee.emp_ID AS Expr1, dbo.emp_special_ability.special_id, dbo.m_spacial_ability.special_name, dbo.v_employee.name_en AS name, dbo.v_employee.division, dbo.v_employee.department, 
                         dbo.v_employee.section, dbo.v_employee.job_id, dbo.v_employee.step_id, dbo.v_employee.position, dbo.emp_grade.certifier, dbo.emp_grade.approver, dbo.emp_grade.committee
                        FROM dbo.v_MxYear_grade INNER JOIN
                         dbo.emp_grade ON dbo.v_MxYear_grade.MxYear = dbo.emp_grade.year AND dbo.v_MxYear_grade.emp_ID = dbo.emp_grade.emp_ID AND dbo.v_MxYear_grade.div_id = dbo.emp_grade.div_id RIGHT OUTER JOIN
                         dbo.emp_special_ability INNER JOIN
                         dbo.v_employee ON dbo.emp_special_ability.emp_ID = dbo.v_employee.emp_ID INNER JOIN
                         dbo.m_spacial_ability ON dbo.emp_special_ability.special_id = dbo.m_spacial_ability.special_id ON dbo.emp_grade.div_id = dbo.v_employee.div_id AND dbo.emp_grade.emp_ID = dbo.v_employee.emp_ID
        WHERE v_employee.division = '" & EscapeSql(div_id) & "'"

        If dept_id <> Nothing Then
            strSQL = strSQL & "AND v_employee.department = '" & EscapeSql(dept_id) & "'"
        End If

        If sect_id <> Nothing Then
            strSQL = strSQL & "And v_employee.section = '" & EscapeSql(sect_id) & "'"
        End If

        ' Sorting by ability id groups the holders of the same ability together.
        strSQL = strSQL & " ORDER BY m_spacial_ability.special_id"
        Return strSQL
    End Function
    ''' <summary>
    ''' The search text is matched as a substring of the employee id, name_th or name_en; an empty
    ''' txt matches everyone in the division. The inner join to m_permission_level drops employees
    ''' whose position has no level row. Job and step come from emp_register through a left join, so
    ''' they are NULL for unregistered employees.
    ''' </summary>
    Function StrSearchEMP(txt As String, div As String, level As Integer, permission As Integer) As String
        Dim strSQL As String = "SELECT  dbo.v_employee.emp_ID, dbo.v_employee.name_th, dbo.v_employee.name_en, dbo.v_employee.education, dbo.v_employee.division, dbo.v_employee.department, dbo.v_employee.section, dbo.v_employee.position, dbo.v_employee.Qualification, 
                         dbo.v_employee.start_date, dbo.emp_register.job_id, dbo.emp_register.step_id, dbo.m_permission_level.user_level, dbo.v_employee.ID_COM AS ID, ISNULL(NULLIF(dbo.v_employee.email_new, ''), '-') AS email_new
                        FROM  dbo.m_permission_level INNER JOIN
                         dbo.v_employee ON dbo.m_permission_level.position = dbo.v_employee.position LEFT OUTER JOIN
                         dbo.emp_register ON dbo.v_employee.Division = dbo.emp_register.div_id AND dbo.v_employee.emp_ID = dbo.emp_register.emp_ID"
        strSQL = strSQL & " WHERE (v_employee.emp_ID Like N'%" & EscapeSql(txt) & "%' or v_employee.name_th like N'%" & EscapeSql(txt) & "%' or v_employee.name_en like N'%" & EscapeSql(txt) & "%') and v_employee.division ='" & EscapeSql(div) & "'"
        ' As in StrGetFlowStatusList, only permission 3 limits results to user_level at or above
        ' level.
        If permission = 3 Then
            strSQL = strSQL & "And user_level >=" & level
        End If

        Return strSQL
    End Function
    ''' <summary>
    ''' The inner join to m_job means an employee whose registered job_id has no m_job row returns
    ''' nothing.
    ''' </summary>
    Function StrGetEmp(div_id As String, EmpID As String) As String
        Return "SELECT  dbo.v_emp_register.emp_ID, dbo.v_emp_register.ID_COM, dbo.v_emp_register.name_th, dbo.v_emp_register.name_en AS name, dbo.v_emp_register.division, dbo.v_emp_register.department, dbo.v_emp_register.section, dbo.v_emp_register.position, 
                         dbo.v_emp_register.Qualification, dbo.v_emp_register.start_date, dbo.v_emp_register.job_id, dbo.v_emp_register.step_id, dbo.m_job.job_name,group_id
                        FROM dbo.m_job INNER JOIN
                         dbo.v_emp_register ON dbo.m_job.job_id = dbo.v_emp_register.job_id
                        WHERE  (dbo.v_emp_register.emp_ID ='" & EscapeSql(EmpID) & "') AND (dbo.v_emp_register.division = '" & EscapeSql(div_id) & "')"
    End Function
    ''' <summary>
    ''' Lists every interview topic of the step, with the employee's score where one exists. The
    ''' score subquery does not filter by year, so a topic scored in several years appears once per
    ''' year. Topic text is built as "No. topic", and rows are ordered by group, then number.
    ''' </summary>
    Function StrGetInterview(EmpID As String, stepId As String) As String
        Return "SELECT dbo.m_interview.Interview_ID, dbo.m_interview.Subject, dbo.m_interview.Group_topic, CAST(dbo.m_interview.No AS varchar) + '. ' + dbo.m_interview.Assessment_topic AS Assessment_topic, 
                         dbo.m_interview.step_id, a.emp_ID, a.score, a.year
                            FROM dbo.m_interview LEFT OUTER JOIN
                             (SELECT emp_ID, score, year, Interview_ID
                               FROM dbo.emp_interview
                                WHERE [emp_ID]='" & EscapeSql(EmpID) & "') AS a ON dbo.m_interview.Interview_ID = a.Interview_ID" &
               " WHERE [step_id]='" & EscapeSql(stepId) & "' ORDER BY dbo.m_interview.Group_topic, dbo.m_interview.No"
    End Function
    Function StrGetCriteria() As String
        Return "SELECT * FROM m_criteria ORDER BY ID"
    End Function
    ''' <summary>
    ''' One row per subtask of the step and division. Point counts the employee's answer rows in the
    ''' subtask (only non-NULL matches count), and CountQ is the subtask's question total. For
    ''' example, 5 answered of 8 questions gives Point 5 and CountQ 8. Answers from every year are
    ''' counted.
    ''' </summary>
    Function StrGetRptPersonalSubtask(divId As String, empID As String, stepId As String) As String
        Return "SELECT  m_subtask_1.subtask_id, m_subtask_1.subtask_name, m_subtask_1.subtask_nameEn, dbo.m_subject.step_id, COUNT(a.emp_id) AS Point, b.CountQ
                            FROM dbo.m_subject LEFT OUTER JOIN
                             (SELECT m_subtask.subtask_id, COUNT(dbo.m_question.question_id) AS CountQ
                               FROM  m_subtask INNER JOIN
                                     m_question ON dbo.m_subtask.subtask_id = dbo.m_question.subtask_id
                               GROUP BY dbo.m_subtask.subtask_id) AS b INNER JOIN
                         dbo.m_subtask AS m_subtask_1 ON b.subtask_id = m_subtask_1.subtask_id ON dbo.m_subject.subject_id = m_subtask_1.subject_id LEFT OUTER JOIN
                         dbo.m_question AS m_question_1 LEFT OUTER JOIN
                             (SELECT emp_id, question_id
                               FROM emp_assessment
                               WHERE (emp_id ='" & EscapeSql(empID) & "')) AS a ON m_question_1.question_id = a.question_id ON m_subtask_1.subtask_id = m_question_1.subtask_id
                        GROUP BY m_subtask_1.subtask_name, m_subtask_1.subtask_nameEn, dbo.m_subject.step_id, b.CountQ, m_subtask_1.subtask_id, dbo.m_subject.div_id
                        HAVING (dbo.m_subject.step_id = '" & EscapeSql(stepId) & "' AND dbo.m_subject.div_id = '" & EscapeSql(divId) & "')"
    End Function

    ''' <summary>
    ''' The same calculation as StrGetRptPersonalSubtask, one level up: per subject, Point counts
    ''' the employee's answers and CountQ the subject's questions.
    ''' </summary>
    Function StrGetRptPersonalSubject(divId As String, empID As String, stepId As String) As String
        Return "SELECT  dbo.m_subject.subject_id, dbo.m_subject.step_id, COUNT(a.emp_id) AS Point, b.CountQ, dbo.m_subject.subject_name, dbo.m_subject.subject_nameEn
                        FROM dbo.m_subtask AS m_subtask_1 RIGHT OUTER JOIN
                         dbo.m_subject INNER JOIN
                             (SELECT  m_subject_1.subject_id, COUNT(dbo.m_question.question_id) AS CountQ
                               FROM dbo.m_subtask INNER JOIN
                                                         dbo.m_question ON dbo.m_subtask.subtask_id = dbo.m_question.subtask_id INNER JOIN
                                                         dbo.m_subject AS m_subject_1 ON dbo.m_subtask.subject_id = m_subject_1.subject_id
                               GROUP BY m_subject_1.subject_id) AS b ON dbo.m_subject.subject_id = b.subject_id ON m_subtask_1.subject_id = dbo.m_subject.subject_id LEFT OUTER JOIN
                         dbo.m_question AS m_question_1 LEFT OUTER JOIN
                             (SELECT emp_id, question_id
                               FROM   dbo.emp_assessment
                               WHERE   (emp_id ='" & EscapeSql(empID) & "')) AS a ON m_question_1.question_id = a.question_id ON m_subtask_1.subtask_id = m_question_1.subtask_id
                        GROUP BY dbo.m_subject.step_id, b.CountQ, dbo.m_subject.div_id, dbo.m_subject.subject_id, dbo.m_subject.subject_name, dbo.m_subject.subject_nameEn
                        HAVING  (dbo.m_subject.step_id = '" & EscapeSql(stepId) & "') AND (dbo.m_subject.div_id =  '" & EscapeSql(divId) & "')"
    End Function
    ''' <summary>
    ''' The employee's special abilities, with both name columns of the master table.
    ''' </summary>
    Function StrRptPersonalSpecial(EmpID As String) As String
        Return "SELECT emp_special_ability.special_id, m_spacial_ability.special_name , m_spacial_ability.special_nameEn 
        FROM emp_special_ability INNER JOIN m_spacial_ability ON emp_special_ability.special_id = m_spacial_ability.special_id WHERE emp_special_ability.emp_ID = '" & EscapeSql(EmpID) & "'"
    End Function

    ''' <summary>
    ''' The grade row is limited to the v_MxYear_grade year for the division. Examination results
    ''' come from the row at the v_MxYear_Interview year with the same step and employee. The right
    ''' outer join keeps the grade row with NULL examination columns when no such result exists.
    ''' </summary>
    Function StrRptPersonalGrade(divId As String, EmpID As String) As String
        Return "SELECT  dbo.v_emp_grade.emp_ID, dbo.v_emp_grade.grade, dbo.v_emp_grade.grade_nextyear, dbo.v_emp_grade.year, dbo.v_emp_grade.score_general AS score, dbo.v_emp_grade.score_main, 
                         dbo.v_emp_grade.updated AS latest_update, dbo.v_emp_grade.trainer_rec, dbo.v_emp_grade.supervisor_rec, dbo.v_emp_grade.committee_rec, dbo.v_emp_grade.certifier, dbo.v_emp_grade.approver, 
                         dbo.v_emp_grade.committee, dbo.emp_examination.Percent_objectiveTest, dbo.emp_examination.objectiveTest, dbo.emp_examination.Percent_interview, dbo.emp_examination.interview
                         FROM   dbo.v_MxYear_Interview INNER JOIN
                         dbo.emp_examination ON dbo.v_MxYear_Interview.MxYear = dbo.emp_examination.year AND dbo.v_MxYear_Interview.emp_ID = dbo.emp_examination.emp_ID AND 
                         dbo.v_MxYear_Interview.div_id = dbo.emp_examination.div_id RIGHT OUTER JOIN
                         dbo.v_emp_grade INNER JOIN
                         dbo.v_MxYear_grade ON dbo.v_emp_grade.year = dbo.v_MxYear_grade.MxYear AND dbo.v_emp_grade.emp_ID = dbo.v_MxYear_grade.emp_ID AND 
                         dbo.v_emp_grade.division = dbo.v_MxYear_grade.div_id ON dbo.emp_examination.step_id = dbo.v_emp_grade.step_id AND dbo.emp_examination.emp_ID = dbo.v_emp_grade.emp_ID
                        WHERE dbo.v_emp_grade.emp_ID ='" & EscapeSql(EmpID) & "' AND v_emp_grade.division = '" & EscapeSql(divId) & "'"
    End Function
    ''' <summary>
    ''' Every method appears. this_Year counts the employee's answers in the step that used it,
    ''' restricted to questions whose subject belongs to the division; unused methods show 0.
    ''' </summary>
    Function StrGetRptPersonalMethodThisyear(divId As String, EmpID As String, stepId As String) As String
        Return "SELECT   dbo.m_pmethod.method_id, dbo.m_pmethod.p_method_name, dbo.m_pmethod.f_method_id, COUNT(a.p_method_id) AS this_Year
                        FROM  dbo.m_pmethod LEFT OUTER JOIN
                             (SELECT        a_1.emp_id, a_1.p_method_id
                               FROM            dbo.m_subject INNER JOIN
                                                         dbo.m_question AS m_question_1 INNER JOIN
                                                             (SELECT  dbo.emp_assessment.emp_id, dbo.emp_assessment.question_id, dbo.emp_assessment.p_method_id, dbo.v_m_question.step_id
                                                                FROM  dbo.emp_assessment INNER JOIN
                                                                dbo.v_m_question ON dbo.emp_assessment.question_id = dbo.v_m_question.question_id
                                                               WHERE   emp_id ='" & EscapeSql(EmpID) & "' AND dbo.v_m_question.step_id = '" & EscapeSql(stepId) & "') AS a_1 ON m_question_1.question_id = a_1.question_id INNER JOIN
                                                         dbo.m_subtask AS m_subtask_1 ON m_question_1.subtask_id = m_subtask_1.subtask_id ON dbo.m_subject.subject_id = m_subtask_1.subject_id
                               WHERE        (dbo.m_subject.div_id ='" & EscapeSql(divId) & "')) AS a ON dbo.m_pmethod.p_method_id = a.p_method_id
                            GROUP BY dbo.m_pmethod.method_id, dbo.m_pmethod.p_method_name, dbo.m_pmethod.f_method_id
                            ORDER BY dbo.m_pmethod.method_id"
    End Function
    ''' <summary>
    ''' Plan items for the employee's grade row at the v_MxYear_grade year. Because of the left
    ''' join, an employee with no plan items still returns one row, with the year and NULL method
    ''' and score.
    ''' </summary>
    Function StrGetRptPersonalMethodNextyear(divId As String, EmpID As String) As String
        Return "SELECT  dbo.v_emp_grade.year, dbo.emp_plan_nextyear_list.f_method_id, dbo.emp_plan_nextyear_list.weight_ratio AS score
                        FROM  dbo.v_emp_grade INNER JOIN
                         dbo.v_MxYear_grade ON dbo.v_emp_grade.year = dbo.v_MxYear_grade.MxYear AND dbo.v_emp_grade.emp_ID = dbo.v_MxYear_grade.emp_ID AND dbo.v_emp_grade.division = dbo.v_MxYear_grade.div_id LEFT OUTER JOIN
                         dbo.emp_plan_nextyear_list ON dbo.v_emp_grade.division = dbo.emp_plan_nextyear_list.div_id AND dbo.v_emp_grade.year = dbo.emp_plan_nextyear_list.year AND 
                         dbo.v_emp_grade.emp_ID = dbo.emp_plan_nextyear_list.emp_ID
                        WHERE(dbo.v_emp_grade.division =  '" & EscapeSql(divId) & "') AND (dbo.v_emp_grade.emp_ID = '" & EscapeSql(EmpID) & "')"
    End Function
    ''' <summary>
    ''' Lists each question of the step with the employee's answer, if any. Main is '1' when the
    ''' question's subject is listed in m_subject_main for this step and job, and NULL otherwise.
    ''' Answers are not filtered by year, so a question answered in two years returns two rows.
    ''' </summary>
    Function StrQuestion(EmpID As String, stepID As String, jobID As String, divId As String) As String
        Dim strSQL As String = "SELECT        dbo.v_m_question.subject_name, dbo.v_m_question.subtask_name, dbo.v_m_question.subject_id, dbo.v_m_question.subtask_id, dbo.v_m_question.question_id, 
                         dbo.v_m_question.question_id + ' ' + dbo.v_m_question.description AS question, dbo.v_m_question.pdca, a.result, a.p_method_id, a.ID, CASE WHEN b.subject_id IS NOT NULL THEN '1' END AS Main, a.year,emp_id,dbo.v_m_question.div_id
                            FROM  dbo.v_m_question LEFT OUTER JOIN
                             (SELECT        dbo.m_subject_main.subject_id, dbo.m_job.job_id
                               FROM            dbo.m_subject_main INNER JOIN
                                                         dbo.m_job ON dbo.m_subject_main.job_id = dbo.m_job.job_id
                               WHERE        (dbo.m_subject_main.step_id =  '" & EscapeSql(stepID) & "') AND (dbo.m_job.job_id = '" & EscapeSql(jobID) & "')) AS b ON dbo.v_m_question.subject_id = b.subject_id LEFT OUTER JOIN
                             (SELECT        ID, emp_id, question_id, result, p_method_id, year
                               FROM            dbo.emp_assessment
                               WHERE        (emp_id =  '" & EscapeSql(EmpID) & "')) AS a ON dbo.v_m_question.question_id = a.question_id
                                WHERE   dbo.v_m_question.step_id =  '" & EscapeSql(stepID) & "'"
        ' Without a division every division's questions for the step are returned.
        If divId <> Nothing Then
            strSQL = strSQL & " and dbo.v_m_question.div_id='" & EscapeSql(divId) & "'"
        End If
        Return strSQL
    End Function

    ''' <summary>
    ''' The employee's long-term rows, ordered by the No column.
    ''' </summary>
    Function StrUpgradeLongTerm(EmpID As String) As String
        Return "SELECT * FROM dbo.emp_longterm
                        WHERE emp_ID = '" & EscapeSql(EmpID) & "' Order by [No]"
    End Function

    ''' <summary>
    ''' The WHERE on emp_assessment.emp_id removes the question-only rows the FULL OUTER JOIN would
    ''' add, so each row is one of the employee's answers. An answer whose question_id has no
    ''' question row carries NULL subtask, subject and pdca.
    ''' </summary>
    Function StrHistoryQuestion(EmpID As String, year As Integer) As String
        Dim strSQL As String = "SELECT  dbo.m_subtask.subtask_id, dbo.m_subject.subject_id, dbo.emp_assessment.question_id, dbo.emp_assessment.emp_id, dbo.m_question.pdca, dbo.emp_assessment.p_method_id, dbo.emp_assessment.year, 
                         dbo.emp_assessment.time AS updated, dbo.emp_assessment.div_id
                        FROM  dbo.m_subject INNER JOIN
                         dbo.m_subtask ON dbo.m_subject.subject_id = dbo.m_subtask.subject_id INNER JOIN
                         dbo.m_question ON dbo.m_subtask.subtask_id = dbo.m_question.subtask_id FULL OUTER JOIN
                         dbo.emp_assessment ON dbo.m_question.question_id = dbo.emp_assessment.question_id
                        WHERE dbo.emp_assessment.emp_id ='" & EscapeSql(EmpID) & "'"
        ' An Integer compared with Nothing is compared with 0, so a year of 0 returns answers from
        ' all years.
        If year <> Nothing Then
            strSQL = strSQL & " And dbo.emp_assessment.year =" & year
        End If
        Return strSQL
    End Function
    ''' <summary>
    ''' Grade history with the employee's name and position; the examination result is matched on
    ''' year, step and employee and is NULL when absent.
    ''' </summary>
    Function StrHistoryGrade(EmpID As String, year As Integer) As String
        Dim strSQL As String = "SELECT  dbo.emp_grade.emp_ID, dbo.emp_grade.step_id, dbo.emp_grade.job_id, dbo.emp_grade.grade, dbo.emp_grade.grade_nextyear, dbo.emp_grade.year, dbo.emp_grade.score_general, dbo.emp_grade.score_main, 
                         dbo.emp_grade.trainer_rec, dbo.emp_grade.supervisor_rec, dbo.emp_grade.committee_rec, dbo.emp_grade.certifier, dbo.emp_grade.approver, dbo.emp_grade.committee, dbo.emp_grade.div_id, 
                         dbo.emp_grade.updated AS latest_update, dbo.v_employee.name_en AS name, dbo.v_employee.position, dbo.emp_examination.Percent_objectiveTest, dbo.emp_examination.objectiveTest, 
                         dbo.emp_examination.Percent_interview, dbo.emp_examination.interview
                        FROM dbo.emp_grade INNER JOIN
                         dbo.v_employee ON dbo.emp_grade.emp_ID = dbo.v_employee.emp_ID LEFT OUTER JOIN
                         dbo.emp_examination ON dbo.emp_grade.year = dbo.emp_examination.year AND dbo.emp_grade.step_id = dbo.emp_examination.step_id AND dbo.emp_grade.emp_ID = dbo.emp_examination.emp_ID
                        WHERE dbo.emp_grade.emp_id ='" & EscapeSql(EmpID) & "'"
        ' As in StrHistoryQuestion, year 0 means every year.
        If year <> Nothing Then
            strSQL = strSQL & " And dbo.emp_grade.year =" & year
        End If
        Return strSQL
    End Function

    ''' <summary>
    ''' All result_course rows of a division.
    ''' </summary>
    Function StrSettingAct1(div_id As String) As String
        Return "SELECT  * FROM  result_course WHERE  div_id = '" & EscapeSql(div_id) & "'"
    End Function
    ''' <summary>
    ''' All result_activity rows of a division for one year.
    ''' </summary>
    Function StrSettingAct2(div_id As String, year As Integer) As String
        Return "SELECT  * FROM  result_activity WHERE  div_id = '" & EscapeSql(div_id) & "' and year =" & year
    End Function
    ''' <summary>
    ''' Distinct years that have result_activity rows, newest first.
    ''' </summary>
    Function StrGetYearAct2(div_id As String) As String
        Return "SELECT year FROM  result_activity WHERE  div_id = '" & EscapeSql(div_id) & "' GROUP BY year ORDER BY year DESC"
    End Function

    ''' <summary>
    ''' Removes all emp_approve rows of one request; the timestamp rows are removed separately by
    ''' DeleteFlowApproveTimestamp.
    ''' </summary>
    Function DeleteFlowApprove(reqID As String) As String
        Return "DELETE FROM [emp_approve] WHERE [request_id] = '" & EscapeSql(reqID) & "'"
    End Function

    ''' <summary>
    ''' Removes only the timestamp rows of the request that have the given step and action code;
    ''' other steps and actions stay.
    ''' </summary>
    Function DeleteFlowApproveTimestamp(reqID As String, iStep As Integer, actions As Integer) As String
        Return "DELETE FROM [emp_approve_timestamp] WHERE [request_id] = '" & EscapeSql(reqID) & "' and [Step] =" & iStep & "and [Actions]=" & actions
    End Function
    ''' <summary>
    ''' Method list whose display text is the id followed by a space and the name.
    ''' </summary>
    Function StrPmethod() As String
        Return "SELECT p_method_id,p_method_id +' '+ p_method_name as p_method_name FROM m_pmethod"
    End Function
    ''' <summary>
    ''' Returns each ability record's own id alongside the ability id, so the caller can tell two
    ''' records of the same employee apart.
    ''' </summary>
    Function StrListSpecial(EmpID As String) As String
        Return "SELECT emp_special_ability.id ,emp_special_ability.special_id,m_spacial_ability.special_id +' '+ m_spacial_ability.special_name as special_name
        FROM emp_special_ability INNER JOIN m_spacial_ability ON emp_special_ability.special_id = m_spacial_ability.special_id WHERE emp_special_ability.emp_ID = '" & EscapeSql(EmpID) & "'"
    End Function
    ''' <summary>
    ''' Master ability list, displayed as id followed by the name.
    ''' </summary>
    Function StrListSpecialMaster() As String
        Return "SELECT special_id,special_id +' '+ special_name as special_name FROM m_spacial_ability"
    End Function
    ''' <summary>
    ''' Every m_fmethod row appears, with the employee's plan weight when a plan item exists and
    ''' NULLs otherwise. weight_ratio is cast to int, so any fractional part is dropped.
    ''' </summary>
    Function StrListUpgrade(divId As String, EmpID As String, year As Integer) As String
        Dim strSQL As String = "SELECT 
                            mf.f_method_id,
                            mf.f_method_id +' '+ mf.f_method_name as f_method_name,
                            mf.f_method_en,
                            mf.method_id,
                            e.emp_ID,
                            e.weight_ratio,
                            e.year,
                            e.div_id
                 FROM dbo.m_fmethod mf
                LEFT JOIN  
                (
                SELECT  dbo.v_emp_register.emp_ID, dbo.emp_plan_nextyear_list.f_method_id, CAST(dbo.emp_plan_nextyear_list.weight_ratio AS int) AS weight_ratio, dbo.emp_plan_nextyear_list.year, dbo.emp_plan_nextyear_list.div_id
                        FROM  dbo.emp_plan_nextyear_list INNER JOIN
                         dbo.v_emp_register ON dbo.emp_plan_nextyear_list.emp_ID = dbo.v_emp_register.emp_ID AND dbo.emp_plan_nextyear_list.div_id = dbo.v_emp_register.division"
        ' Year 0 matches plan rows whose year equals v_MxYear_Nextyear.mxYear for the employee and
        ' division; otherwise the plan year must equal the argument.
        If year = 0 Then
            strSQL = strSQL & "  INNER JOIN dbo.v_MxYear_Nextyear ON dbo.emp_plan_nextyear_list.year = dbo.v_MxYear_Nextyear.mxYear AND dbo.emp_plan_nextyear_list.emp_ID = dbo.v_MxYear_Nextyear.emp_ID AND dbo.emp_plan_nextyear_list.div_id = dbo.v_MxYear_Nextyear.div_id"
            strSQL = strSQL & " WHERE dbo.v_emp_register.division = '" & EscapeSql(divId) & "' and dbo.v_emp_register.emp_ID = '" & EscapeSql(EmpID) & "'"
        Else
            strSQL = strSQL & " WHERE dbo.v_emp_register.division = '" & EscapeSql(divId) & "' and dbo.v_emp_register.emp_ID = '" & EscapeSql(EmpID) & "' AND dbo.emp_plan_nextyear_list.year =" & year
        End If

        ' Closes derived table e; the join on f_method_id attaches plan weights to the master
        ' list.
        strSQL = strSQL & ") AS e  ON mf.f_method_id = e.f_method_id"
        Return strSQL
    End Function
    ''' <summary>
    ''' Year 0 first fixes the year from v_MxYear_grade for the employee and division, then applies
    ''' the step filter. If that year's row has a different step_id, the result is empty rather than
    ''' falling back to an earlier year.
    ''' </summary>
    Function StrGrade(EmpID As String, divId As String, year As Integer, step_id As String) As String
        Dim strSQL As String = "SELECT dbo.v_emp_grade.*
                         FROM dbo.v_emp_grade "
        If year = 0 Then
            strSQL = strSQL & " INNER JOIN dbo.v_MxYear_grade ON dbo.v_emp_grade.emp_ID = dbo.v_MxYear_grade.emp_ID AND dbo.v_emp_grade.year = dbo.v_MxYear_grade.MxYear AND dbo.v_emp_grade.div_id = dbo.v_MxYear_grade.div_id"
            strSQL = strSQL & " WHERE dbo.v_emp_grade.emp_ID = '" & EscapeSql(EmpID) & "' and dbo.v_emp_grade.div_id = '" & EscapeSql(divId) & "' and v_emp_grade.step_id ='" & EscapeSql(step_id) & "'"
        Else
            strSQL = strSQL & " WHERE dbo.v_emp_grade.emp_ID = '" & EscapeSql(EmpID) & "' and dbo.v_emp_grade.div_id = '" & EscapeSql(divId) & "' and v_emp_grade.year =" & year & " and v_emp_grade.step_id ='" & EscapeSql(step_id) & "'"
        End If
        Return strSQL
    End Function
    Function StrListGrade() As String
        Return "SELECT grade FROM m_grade"
    End Function

    Function StrListQualification() As String
        Return "SELECT Qualification FROM m_Qualification order by ID"
    End Function

    Function StrListPosition() As String
        Return "SELECT post_name FROM m_position order by post_id"
    End Function
    ''' <summary>
    ''' Overload of StrGrade taking three strings, distinguished by its signature from the
    ''' four-argument version. It reads emp_grade directly, and year arrives as text, quoted like
    ''' the other values.
    ''' </summary>
    Function StrGrade(div_id As String, year As String, empID As String) As String
        Return "select * from emp_grade WHERE [div_id]='" & EscapeSql(div_id) & "' and [year]='" & EscapeSql(year) & "' and [emp_ID]='" & EscapeSql(empID) & "'"
    End Function
    ''' <summary>
    ''' A year of 0 joins a derived table of MAX(year) per employee and division, so the employee
    ''' gets one examination row per division, from its highest year. If one division has rows for
    ''' years Y1 &lt; Y2, only the Y2 row is returned.
    ''' </summary>
    Function StrGetObjectiveTest(EmpID As String, year As Integer) As String
        Dim strSQL As String = "SELECT dbo.emp_examination.* FROM  dbo.emp_examination"
        If year = 0 Then
            strSQL = strSQL & " INNER JOIN
                         (SELECT MAX(year) AS MxYear, emp_ID, div_id
                            FROM  dbo.emp_examination
                            GROUP BY emp_ID, div_id) AS mxYear ON dbo.emp_examination.emp_ID = mxYear.emp_ID AND dbo.emp_examination.year = mxYear.MxYear AND dbo.emp_examination.div_id = mxYear.div_id"
            strSQL = strSQL & " WHERE dbo.emp_examination.[emp_ID]='" & EscapeSql(EmpID) & "'"
        Else
            strSQL = strSQL & " WHERE dbo.emp_examination.[emp_ID]='" & EscapeSql(EmpID) & "' AND  dbo.emp_examination.[year]=" & year
        End If

        Return strSQL
    End Function
    ''' <summary>
    ''' Returns the current and next step of one employee's approval row for a division and year;
    ''' year is text and is quoted.
    ''' </summary>
    Function StrStepApprove(div_id As String, year As String, empID As String) As String
        Return "SELECT [ID],[emp_id],[year],[div_id],[Step_current],[Step_next]
                FROM [dbo].[emp_approve] WHERE [div_id]='" & EscapeSql(div_id) & "' and [year]='" & EscapeSql(year) & "' and [emp_ID]='" & EscapeSql(empID) & "'"
    End Function


End Class
