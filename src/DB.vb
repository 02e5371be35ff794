' Reads and writes employee records in tables such as emp_approve, emp_grade, emp_examination and
' emp_register, all through one SqlConnection held by each Db instance. Open_Conn opens that
' connection only when it is closed. Some methods call Open_Conn themselves. The others, such as
' the grade, plan-list and special-ability writes, need a caller to have opened it first. Only
' SaveTest and Close_Conn close it again. GetDatable, DeleteRecord and SaveTest run SQL text
' supplied by the caller, while the rest build fixed statements and bind values with AddWithValue.
' No method opens a transaction, so multi-statement methods such as InsertUpdateGrade and
' DeleteApporveOnline commit each statement on its own.
Imports System.Configuration
Imports System.Data.SqlClient

Public Class Db
    ''' <summary>
    ''' Shared by every method of the instance. ReadOnly fixes only the reference, so the same
    ''' connection object is opened, closed and reused across calls rather than created per command.
    ''' </summary>
    Public ReadOnly conn As New SqlConnection

    ''' <summary>
    ''' Reads the "RenteVia" entry from the application config. If that entry is absent, the indexer
    ''' returns Nothing and reading .ConnectionString throws NullReferenceException.
    ''' </summary>
    Public Shared Function ConnectionString() As String
        Return ConfigurationManager.ConnectionStrings("RenteVia").ConnectionString
    End Function

    Public Sub Open_Conn()
        With conn
            ' Only a Closed connection is opened. An open one is left as it is, so repeated calls
            ' cost nothing, and any other state, such as Broken, is also left untouched.
            If .State = ConnectionState.Closed Then
                ' ConnectionString can be assigned only while the connection is closed, which is
                ' why it is set inside this check.
                .ConnectionString = ConnectionString()
                .Open()
            End If
        End With
    End Sub

    Public Sub Close_Conn()
        With conn
            ' Closes only an Open connection, so calling it twice, or on an instance that was
            ' never opened, does nothing.
            If .State = ConnectionState.Open Then .Close()
        End With
    End Sub

    Public Function GetDatable(ByVal sql As String) As DataTable
        Open_Conn()
        Dim dt As New DataTable
        Dim da As New SqlDataAdapter(sql, conn)
        ' Fill leaves the connection in the state it found it, so after Open_Conn the connection
        ' stays open for later calls.
        da.Fill(dt)
        Return dt
    End Function
    Public Sub DeleteRecord(ByVal sql As String)
        Open_Conn()
        Dim cmd As SqlCommand = New SqlCommand(sql, conn)
        ' Runs whatever statement text it is given, not only deletes, and discards the
        ' affected-row count.
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub SaveApprove(ByVal emp_ID As String, ByVal div As String, year As Integer, cur_step As Integer, next_step As Integer)
        Open_Conn()
        ' Upsert keyed on emp_id, div_id and year. A matching row gets its current and next step
        ' overwritten; otherwise a new row is inserted with those keys and steps.
        Dim Strsql = "IF EXISTS (SELECT 1 FROM emp_approve WHERE emp_id = @emp_ID AND [div_id] = @div AND [year] = @year) BEGIN    UPDATE emp_approve SET [Step_current] = @cur_step,Step_next = @next_step    WHERE emp_id = @emp_ID AND [div_id] = @div AND [year] = @year END ELSE BEGIN    INSERT INTO emp_approve (emp_id, div_id, [year], Step_current,Step_next)    VALUES (@emp_ID, @div, @year, @cur_step, @next_step ) END"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        ' AddWithValue infers the SQL type from the .NET value, so the String arguments go as
        ' nvarchar and the Integers as int.
        cmd.Parameters.AddWithValue("@emp_ID", emp_ID)
        cmd.Parameters.AddWithValue("@div", div)
        cmd.Parameters.AddWithValue("@year", year)
        cmd.Parameters.AddWithValue("@cur_step", cur_step)
        cmd.Parameters.AddWithValue("@next_step", next_step)
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub SaveApproveTimstamp(ByVal reqID As String, emp_ID As String, year As Integer, cur_step As Integer, myEmpID As String, Name As String, Actions As Integer, time As String, comment As String)
        ' Does not call Open_Conn, so the shared connection must already be open. Each call
        ' inserts one audit row, and lasted is always written as 1.
        Dim Strsql As String = "INSERT INTO emp_approve_timestamp 
           ([request_id]
           ,[emp_id]
           ,[year]
           ,[Step]
           ,[emp_id_next]
           ,[Name]
           ,[Actions]
           ,[time]
           ,[comment]
           ,[lasted]) 
        VALUES
        (@0,@1,@2,@3,@4,@5,@6,@7,@8,@9)"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", reqID)
        cmd.Parameters.AddWithValue("@1", emp_ID)
        cmd.Parameters.AddWithValue("@2", year)
        cmd.Parameters.AddWithValue("@3", cur_step)
        cmd.Parameters.AddWithValue("@4", myEmpID)
        cmd.Parameters.AddWithValue("@5", Name)
        cmd.Parameters.AddWithValue("@6", Actions)
        ' Comparing a String with Nothing in VB treats Nothing as an empty string. So both Nothing
        ' and "" are stored as NULL: time = "" gives DBNull, while time = "10:30" is stored as
        ' text.
        cmd.Parameters.AddWithValue("@7", If(time <> Nothing, time, DBNull.Value))
        cmd.Parameters.AddWithValue("@8", If(comment <> Nothing, comment, DBNull.Value))
        cmd.Parameters.AddWithValue("@9", 1)
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub UpdateLasted(emp_ID As String, year As Integer, istep As Integer)
        ' Sets lasted to 0 on every timestamp row for this employee, year and step, whatever its
        ' request_id. Called after SaveApproveTimstamp for the same step, it would also clear the
        ' row just inserted with lasted 1.
        Dim Strsql As String =
        "UPDATE emp_approve_timestamp " &
        " SET [lasted]=@1
                            WHERE [emp_id]=@emp_ID AND [year]=@year AND [Step]=@step"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@1", 0)
        cmd.Parameters.AddWithValue("@emp_ID", emp_ID)
        cmd.Parameters.AddWithValue("@year", year)
        cmd.Parameters.AddWithValue("@step", istep)
        cmd.ExecuteNonQuery()

    End Sub

    Public Sub UpdateIdFromNewDomain(ByVal ID As String)
        Open_Conn()
        ' The [ID]<>@1 condition skips rows that already hold the new ID, so repeating the call
        ' changes nothing.
        Dim Strsql As String = "UPDATE users" &
            " SET [ID]=@1 WHERE [emp_ID]=@0 AND [ID]<>@1"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        ' The employee key is the last six characters of the new ID: "AB123456" matches emp_ID
        ' "123456". An ID shorter than six characters gives Substring a negative start, which
        ' throws ArgumentOutOfRangeException.
        cmd.Parameters.AddWithValue("@0", ID.Substring(ID.Length - 6))
        cmd.Parameters.AddWithValue("@1", ID)
        cmd.ExecuteNonQuery()
    End Sub

    Public Sub DeleteTest(ByVal id As Integer)
        Dim Strsql As String = "DELETE FROM [emp_assessment] WHERE [ID] = @0"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", id)
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub SaveTest(ByVal sql As String)
        Open_Conn()
        Dim cmd As SqlCommand = New SqlCommand(sql, conn)
        cmd.ExecuteNonQuery()
        ' Unlike the other writers, it closes the shared connection afterwards. Methods that do
        ' not call Open_Conn will fail if they run after it without reopening.
        Close_Conn()
    End Sub
#Region "Special Ability"
    Public Sub DeleteSpecial(ByVal empID As String)
        ' Removes every special-ability row of the employee, not a single one.
        Dim Strsql As String = "DELETE FROM [emp_special_ability] WHERE [emp_ID] = @0"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", empID)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Inserts one employee/ability pair without a duplicate check, so calling it twice with the
    ''' same ids tries to insert two rows.
    ''' </summary>
    Public Sub InsertSpecial(ByVal empID As String, ByVal SpId As String)
        Dim sql As String = Nothing
        sql = "INSERT INTO emp_special_ability "
        sql &= "([emp_ID],"
        sql &= "[special_id])"
        sql &= " VALUES(@0"
        sql &= ",@1)"
        Dim cmd As SqlCommand = New SqlCommand(sql, conn)
        cmd.Parameters.AddWithValue("@0", empID)
        cmd.Parameters.AddWithValue("@1", SpId)
        cmd.ExecuteNonQuery()
    End Sub
#End Region

#Region "Grade and upgrade list"
    Public Sub DeleteGradeYear(ByVal emp_id As String, div_id As String, year As String)
        ' year is a String here while the other grade methods take an Integer, so AddWithValue
        ' sends it as nvarchar.
        Dim Strsql As String = "DELETE FROM [emp_grade] WHERE [div_id]=@0 and [emp_ID] = @1 and [year]=@2"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", div_id)
        cmd.Parameters.AddWithValue("@1", emp_id)
        cmd.Parameters.AddWithValue("@2", year)
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub InsertUpdateGrade(div_id As String, empID As String, stepID As String, JobID As String, year As Integer, score As Integer, score1 As Integer, grade As String, update1 As String, gradeNext As String, trainer As String, approval As String, committee As String, certifier As String, approver As String, leadCommittee As String, edit As Boolean)

        Dim Strsql As String
        ' edit = False inserts a full row. edit = True updates the row keyed by div_id, year and
        ' emp_ID and leaves those three columns unchanged. All sixteen parameters are bound in
        ' both cases because each statement references every @ name.
        If edit = False Then
            Strsql = " INSERT INTO emp_grade"
            Strsql &= "([div_id],"
            Strsql &= "[emp_ID],"
            Strsql &= "[step_id],"
            Strsql &= "[job_id],"
            Strsql &= "[year],"
            Strsql &= "[score_general],"
            Strsql &= "[score_main],"
            Strsql &= "[grade],"
            Strsql &= "[updated],"
            Strsql &= "[grade_nextyear],"
            Strsql &= "[trainer_rec],"
            Strsql &= "[supervisor_rec],"
            Strsql &= "[committee_rec],"
            Strsql &= "[certifier],"
            Strsql &= "[approver],"
            Strsql &= "[committee])"
            Strsql &= " VALUES(@0,"
            Strsql &= "@1,"
            Strsql &= "@2,"
            Strsql &= "@3,"
            Strsql &= "@4,"
            Strsql &= "@5,"
            Strsql &= "@6,"
            Strsql &= "@7,"
            Strsql &= "@8,"
            Strsql &= "@9,"
            Strsql &= "@10,"
            Strsql &= "@11,"
            Strsql &= "@12,"
            Strsql &= "@13,"
            Strsql &= "@14,"
            Strsql &= "@15)"
        Else
            Strsql = " UPDATE emp_grade"
            Strsql &= " SET [step_id]=@2"
            Strsql &= ", [job_id]=@3"
            Strsql &= ", [score_general]=@5"
            Strsql &= ", [score_main]=@6"
            Strsql &= ", [grade]=@7"
            Strsql &= ", [updated]=@8"
            Strsql &= ", [grade_nextyear]=@9"
            Strsql &= ", [trainer_rec]=@10"
            Strsql &= ", [supervisor_rec]=@11"
            Strsql &= ", [committee_rec]=@12"
            Strsql &= ", [certifier]=@13"
            Strsql &= ", [approver]=@14"
            Strsql &= ", [committee]=@15"
            Strsql &= " WHERE [div_id]=@0 and [year]=@4 and [emp_ID]=@1"
        End If

        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
            cmd.Parameters.AddWithValue("@0", div_id)
            cmd.Parameters.AddWithValue("@1", empID)
            cmd.Parameters.AddWithValue("@2", stepID)
            cmd.Parameters.AddWithValue("@3", JobID)
            cmd.Parameters.AddWithValue("@4", year)
            cmd.Parameters.AddWithValue("@5", score)
            cmd.Parameters.AddWithValue("@6", score1)
            cmd.Parameters.AddWithValue("@7", grade)
            cmd.Parameters.AddWithValue("@8", update1)
            cmd.Parameters.AddWithValue("@9", gradeNext)
            cmd.Parameters.AddWithValue("@10", trainer)
            cmd.Parameters.AddWithValue("@11", approval)
            cmd.Parameters.AddWithValue("@12", committee)
            cmd.Parameters.AddWithValue("@13", certifier)
            cmd.Parameters.AddWithValue("@14", approver)
            cmd.Parameters.AddWithValue("@15", leadCommittee)
            cmd.ExecuteNonQuery()

            ' After either branch, the employee's next-year plan list for this division and year
            ' is deleted. With year = 0, DeleteUpgradelist drops the year filter and removes the
            ' lists for every year.
            DeleteUpgradelist(div_id, empID, year)
        End Sub
    Public Sub DeleteUpgradelist(divId As String, emp_id As String, year As Integer)
        Dim Strsql As String = "DELETE FROM [emp_plan_nextyear_list] WHERE [div_id] =@0 and [emp_ID] = @1"
        ' For an Integer, year <> Nothing means year <> 0. Any non-zero year, such as 3, adds the
        ' year filter; year = 0 deletes the employee's rows for the division across all years.
        If year <> Nothing Then
            Strsql &= " and [year] =@2"
        End If
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", divId)
        cmd.Parameters.AddWithValue("@1", emp_id)
        If year <> Nothing Then
            cmd.Parameters.AddWithValue("@2", year)
        End If
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Existing rows are kept, so running it again for the same method adds another row.
    ''' DeleteUpgradelist is the matching remover.
    ''' </summary>
    Public Sub SaveUpgradelist(div_id As String, emp_id As String, method_id As String, weight As Double, year As Integer)
        Dim Strsql As String = "INSERT INTO emp_plan_nextyear_list "
        Strsql &= "([div_id],"
        Strsql &= "[emp_ID],"
        Strsql &= "[f_method_id],"
        Strsql &= "[weight_ratio],"
        Strsql &= "[year])"
        Strsql &= " VALUES(@0,"
        Strsql &= "@1,"
        Strsql &= "@2,"
        Strsql &= "@3,"
        Strsql &= "@4)"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", div_id)
        cmd.Parameters.AddWithValue("@1", emp_id)
        cmd.Parameters.AddWithValue("@2", method_id)
        ' weight is a Double, so it is sent as a float parameter.
        cmd.Parameters.AddWithValue("@3", weight)
        cmd.Parameters.AddWithValue("@4", year)
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub DeleteUpgradeLongterm(emp_id As String)
        ' Deletes every long-term row of the employee, regardless of year or No.
        Dim Strsql As String = "DELETE FROM [emp_longterm] WHERE emp_ID =@0"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", emp_id)
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub SaveUpgradeLongtermt(No As Integer, emp_ID As String, sStep As String, year As Integer, grade As String, qua As String, pos As String)
        Dim Strsql As String = "INSERT INTO emp_longterm "
        Strsql &= "([No],"
        Strsql &= "[emp_ID],"
        Strsql &= "[year],"
        Strsql &= "[step],"
        Strsql &= "[grade],"
        Strsql &= "[Qualification],"
        Strsql &= "[position])"
        Strsql &= " VALUES(@0,"
        Strsql &= "@1,"
        Strsql &= "@2,"
        Strsql &= "@3,"
        Strsql &= "@4,"
        Strsql &= "@5,"
        Strsql &= "@6)"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", No)
        cmd.Parameters.AddWithValue("@1", emp_ID)
        ' year is bound to @2 and sStep to @3, following the column order [year],[step] rather
        ' than the order of the method's parameters.
        cmd.Parameters.AddWithValue("@2", year)
        cmd.Parameters.AddWithValue("@3", sStep)
        cmd.Parameters.AddWithValue("@4", grade)
        cmd.Parameters.AddWithValue("@5", qua)
        cmd.Parameters.AddWithValue("@6", pos)
        cmd.ExecuteNonQuery()
    End Sub
#End Region
    ' delete interview score after deleted test .
    Public Sub DeleteInterviewScore(ByVal emp_id As String, year As Integer)
        Open_Conn()
        Dim Strsql As String = "DELETE FROM [emp_interview] WHERE [emp_ID] = @0"
        ' year = 0 leaves out the year filter, so all of the employee's interview rows are
        ' deleted.
        If year <> Nothing Then
            Strsql &= " and [year] =@1"
        End If
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", emp_id)
        If year <> Nothing Then
            cmd.Parameters.AddWithValue("@1", year)
        End If
        cmd.ExecuteNonQuery()
    End Sub


#Region "Examination"
    Public Sub DeleteExamination(emp_id As String, year As Integer)
        Open_Conn()
        Dim str As String = "DELETE FROM [emp_examination] WHERE [emp_ID] = @0"
        ' As in DeleteInterviewScore, year = 0 removes the employee's examination rows for every
        ' year.
        If year <> Nothing Then
            str &= " and [year] =@1"
        End If
        Dim cmd As SqlCommand = New SqlCommand(str, conn)
        cmd.Parameters.AddWithValue("@0", emp_id)
        If year <> Nothing Then
            cmd.Parameters.AddWithValue("@1", year)
        End If
        cmd.ExecuteNonQuery()
    End Sub
    Public Sub InsertExamination(emp_id As String, year As Integer, NumberOfExams As Integer, score As Integer,
                                 Percent_objectiveTest As Double, objectiveTest As Boolean, TTL_interview As Double, Percent_interview As Double,
                                 interview As Boolean, div_id As String, job_id As String, step_id As String, updated As String)
        Dim Strsql As String
        Strsql = "INSERT INTO emp_examination "
        Strsql &= "([emp_ID],"
        Strsql &= "[year],"
        Strsql &= "[NumberOfExams],"
        Strsql &= "[score],"
        Strsql &= "[Percent_objectiveTest],"
        Strsql &= "[objectiveTest],"
        Strsql &= "[TTL_interview],"
        Strsql &= "[Percent_interview],"
        Strsql &= "[interview],"
        Strsql &= "[div_id],"
        Strsql &= "[job_id],"
        Strsql &= "[step_id],"
        Strsql &= "[updated])"
        Strsql &= " VALUES(@0"
        Strsql &= ",@1"
        Strsql &= ",@2"
        Strsql &= ",@3"
        Strsql &= ",@4"
        Strsql &= ",@5"
        Strsql &= ",@6"
        Strsql &= ",@7"
        Strsql &= ",@8"
        Strsql &= ",@9"
        Strsql &= ",@10"
        Strsql &= ",@11"
        Strsql &= ",@12)"
        ' The Boolean flags go as bit parameters, the Double percentages as float, and updated as
        ' nvarchar text.
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", emp_id)
        cmd.Parameters.AddWithValue("@1", year)
        cmd.Parameters.AddWithValue("@2", NumberOfExams)
        cmd.Parameters.AddWithValue("@3", score)
        cmd.Parameters.AddWithValue("@4", Percent_objectiveTest)
        cmd.Parameters.AddWithValue("@5", objectiveTest)
        cmd.Parameters.AddWithValue("@6", TTL_interview)
        cmd.Parameters.AddWithValue("@7", Percent_interview)
        cmd.Parameters.AddWithValue("@8", interview)
        cmd.Parameters.AddWithValue("@9", div_id)
        cmd.Parameters.AddWithValue("@10", job_id)
        cmd.Parameters.AddWithValue("@11", step_id)
        cmd.Parameters.AddWithValue("@12", updated)
        cmd.ExecuteNonQuery()
    End Sub
#End Region

#Region "Job+step"

    Public Sub UpdatejobStep(jobid As String, stepid As String, empID As String, div_id As String)
        Dim Strsql As String

        ' Runs as one batch. Rows for the employee with a NULL div_id are removed first. If no row
        ' then remains, one is inserted; otherwise every remaining row for the employee gets the
        ' new job, step and division. An employee with only a NULL-division row therefore ends
        ' with one fresh row.
        Strsql = "DELETE from [emp_register] where [emp_ID] =@0 and [div_id] IS NULL"
        Strsql &= " IF NOT EXISTS ( SELECT [emp_ID] from [emp_register] where [emp_ID] =@0)"
        Strsql &= " INSERT INTO emp_register([emp_ID],[job_id],[step_id],[div_id])VALUES(@0,@1,@2,@3)"
        ' This T-SQL IF/ELSE governs single statements, so the INSERT and UPDATE need no
        ' BEGIN/END. A second statement in either branch would need one.
        Strsql &= " Else"
        Strsql &= " UPDATE [emp_register] Set [job_id] =@1,[step_id]=@2,[div_id]=@3 where [emp_ID] =@0"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", empID)
        cmd.Parameters.AddWithValue("@1", jobid)
        cmd.Parameters.AddWithValue("@2", stepid)
        cmd.Parameters.AddWithValue("@3", div_id)
        cmd.ExecuteNonQuery()
    End Sub
#End Region
#Region "Approve"
    Public Sub DeleteApporveOnline(ByVal empID As String, div_id As String, year As Integer)
        Open_Conn()
        ' Removes the approval row for this division first, then the employee's timestamp rows for
        ' the year.
        Dim Strsql As String = "DELETE FROM [emp_approve] WHERE [emp_id] = @0 AND [div_id]=@1 AND [year]=@2"
        Dim cmd As SqlCommand = New SqlCommand(Strsql, conn)
        cmd.Parameters.AddWithValue("@0", empID)
        cmd.Parameters.AddWithValue("@1", div_id)
        cmd.Parameters.AddWithValue("@2", year)
        cmd.ExecuteNonQuery()

        ' This delete has no div_id condition and runs as a separate command. If it throws, the
        ' emp_approve row is already gone.
        Dim Str As String = "DELETE FROM [emp_approve_timestamp] WHERE [emp_id] = @0 AND [year]=@1"
        Dim comd As SqlCommand = New SqlCommand(Str, conn)
        comd.Parameters.AddWithValue("@0", empID)
        comd.Parameters.AddWithValue("@1", year)
        comd.ExecuteNonQuery()
    End Sub
#End Region
End Class
