' Stores and reads optometry job sheets for the current company and branch. Each job is one
' jobsheet_opto row plus two jobsheet_opto_ext rows, tagged "previous" and "prescription".
' saveJobSheet and updateJobSheet write the main row and then pass both ext records to
' saveJobSheetExt, which inserts or updates them; loadJS and loadJSExt read them back into the two
' structures. Every statement is built as text from structure fields and WELSALIX3x.companyid,
' currentAdminUUID and currentBranchUUID, each on its own command or adapter. Rows carry an
' offline marker, '1' on insert, '2' on update and '3' on delete, and the list queries skip '3'.
Imports System.Data.SqlClient
Imports ixlavel.tsql_mysql

Public Class clsOptoJobSheet
    ''' <summary>
    ''' Holds the in-memory form of one jobsheet_opto row. Measurements are kept as strings and
    ''' written to the database as given, so no numeric check happens on this side.
    ''' </summary>
    Public Structure optoJobSheet
        ''' <summary>
        ''' An empty or null branchuuid in the database makes a job visible from every branch in
        ''' loadJS, getJobSheetList and getJobNumber.
        ''' </summary>
        Dim branchuuid As String
        Dim jobuuid As String
        Dim jobprefix As String
        Dim jobno As String
        Dim refuuid As String
        Dim customeruuid As String
        Dim jobdate As Date

        ''' <summary>
        ''' Print flags are integers written as quoted text; loadJS falls back to 1 when the stored
        ''' value can't be read.
        ''' </summary>
        Dim opto_print As Integer
        Dim R_SPH As String
        Dim R_CYL As String
        Dim R_AX As String
        Dim R_ADD As String
        Dim R_VA As String
        Dim R_ADD_VA As String
        Dim L_SPH As String
        Dim L_CYL As String
        Dim L_AX As String
        Dim L_ADD As String
        Dim L_VA As String
        Dim L_ADD_VA As String
        ''' <summary>
        ''' R_SEG_HT, N_PD and R_OC_HT are stored in the main table's SEG_HT, PD and OC_HT columns,
        ''' while the left-eye values use L_-prefixed columns; saveJobSheet, updateJobSheet and
        ''' loadJS all follow this mapping.
        ''' </summary>
        Dim R_SEG_HT As String
        Dim L_SEG_HT As String
        Dim N_PD As String
        Dim R_PD As String
        Dim L_PD As String
        Dim R_OC_HT As String
        Dim L_OC_HT As String
        Dim R_BC As String
        Dim L_BC As String
        Dim R_DIA As String
        Dim L_DIA As String
        Dim lens_type As String
        Dim frame As String
        Dim lenses As String
        Dim remark As String
        Dim history As String

        ''' <summary>
        ''' Six photo slots, each with a path or name, a remark and a print flag that loadJS
        ''' defaults to 1.
        ''' </summary>
        Dim photo1 As String
        Dim photo_remark1 As String
        Dim photo1_print As Integer
        Dim photo2 As String
        Dim photo_remark2 As String
        Dim photo2_print As Integer
        Dim photo3 As String
        Dim photo_remark3 As String
        Dim photo3_print As Integer
        Dim photo4 As String
        Dim photo_remark4 As String
        Dim photo4_print As Integer
        Dim photo5 As String
        Dim photo_remark5 As String
        Dim photo5_print As Integer
        Dim photo6 As String
        Dim photo_remark6 As String
        Dim photo6_print As Integer

        ''' <summary>
        ''' Eye-drawing images for the right and left eye; unlike the photo flags, their print flags
        ''' default to 0 in loadJS.
        ''' </summary>
        Dim photo_eye_draw_R As String
        Dim photo_eye_draw_remark_R As String
        Dim photo_eye_draw_print_R As Integer
        Dim photo_eye_draw_L As String
        Dim photo_eye_draw_remark_L As String
        Dim photo_eye_draw_print_L As Integer

        ''' <summary>
        ''' Only loadJS fills transno, from the pos row whose posuuid equals refuuid, so save and
        ''' update never write it.
        ''' </summary>
        Dim transno As String
    End Structure

    ''' <summary>
    ''' Holds one jobsheet_opto_ext row, which repeats the main sheet's refraction and fitting
    ''' fields. In that table R_SEG_HT, N_PD and R_OC_HT keep their own column names, unlike in
    ''' jobsheet_opto.
    ''' </summary>
    Public Structure optoJobSheet_ext
        Dim jobuuid As String
        ''' <summary>
        ''' saveJobSheetExt writes the type as "previous" or "prescription" from its own argument,
        ''' so the value in this field is never used when saving.
        ''' </summary>
        Dim opto_ext_type As String
        Dim opto_print As Integer
        Dim R_SPH As String
        Dim R_CYL As String
        Dim R_AX As String
        Dim R_ADD As String
        Dim R_VA As String
        Dim R_ADD_VA As String
        Dim L_SPH As String
        Dim L_CYL As String
        Dim L_AX As String
        Dim L_ADD As String
        Dim L_VA As String
        Dim L_ADD_VA As String
        Dim R_SEG_HT As String
        Dim L_SEG_HT As String
        Dim N_PD As String
        Dim R_PD As String
        Dim L_PD As String
        Dim R_OC_HT As String
        Dim L_OC_HT As String

        Dim R_BC As String
        Dim L_BC As String
        Dim R_DIA As String
        Dim L_DIA As String
        Dim lens_type As String
    End Structure

    ''' <summary>
    ''' Inserts a new job sheet and its two ext rows. It returns the new GUID as a string, or "0" if
    ''' anything in the Try fails. The main row is already committed when saveJobSheetExt runs, so
    ''' an error there still returns "0" while the jobsheet_opto row remains.
    ''' </summary>
    Public Function saveJobSheet(js As optoJobSheet, js_prev As optoJobSheet_ext, js_pres As optoJobSheet_ext) As String
        Dim jobuuid = "0"
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The job key comes from a new GUID rather than the database, so the ext rows can be keyed
        ' to it before any read-back.
        Dim id As Guid = Guid.NewGuid()
        Dim uuid As String = id.ToString
        Dim jobdate As String = js.jobdate.ToString("yyyy-MM-dd HH:mm:ss")
        ' The job number is worked out before the insert as the highest existing number plus one;
        ' see getJobNumber.
        Dim jobno As Integer = getJobNumber()

        Dim sql As String = ""
        ' Both optometry_admin_uuid and optician_admin_uuid receive the same currentAdminUUID.
        ' Free-text fields go through qualifySQL, while the measurements, photo names and ids are
        ' concatenated as they are. The trailing '1' is the offline marker for a new row.
        sql = "insert into jobsheet_opto(jobuuid, jobno, companyid, refuuid, customeruuid, optometry_admin_uuid, optician_admin_uuid, jobdate, opto_print, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, PD, SEG_HT, OC_HT, frame, lenses, remark, photo1, photo_remark1, photo1_print, photo2, photo_remark2, photo2_print,photo3, photo_remark3, photo3_print, photo4, photo_remark4, photo4_print,photo5, photo_remark5, photo5_print,photo6, photo_remark6, photo6_print,L_SEG_HT, L_OC_HT, R_PD, L_PD, branchuuid, jobprefix, R_BC, L_BC, R_DIA, L_DIA, lens_type, history, photo_eye_draw_R, photo_eye_draw_remark_R, photo_eye_draw_print_R, photo_eye_draw_L, photo_eye_draw_remark_L, photo_eye_draw_print_L, R_ADD_VA, L_ADD_VA, offline) values('" + uuid + "', '" + CStr(jobno) + "', '" + WELSALIX3x.companyid + "', '" + js.refuuid + "', '" + js.customeruuid + "', '" + WELSALIX3x.currentAdminUUID + "', '" + WELSALIX3x.currentAdminUUID + "','" + jobdate + "','" + js.opto_print.ToString() + "','" + js.R_SPH + "', '" + js.R_CYL + "', '" + js.R_AX + "', '" + js.R_ADD + "', '" + js.R_VA + "', '" + js.L_SPH + "', '" + js.L_CYL + "', '" + js.L_AX + "', '" + js.L_ADD + "', '" + js.L_VA + "', '" + js.N_PD + "', '" + js.R_SEG_HT + "', '" + js.R_OC_HT + "', '" + qualifySQL(js.frame) + "', '" + qualifySQL(js.lenses) + "', '" + qualifySQL(js.remark) + "', '" + js.photo1 + "', '" + qualifySQL(js.photo_remark1) + "','" + js.photo1_print.ToString() + "','" + js.photo2 + "', '" + qualifySQL(js.photo_remark2) + "','" + js.photo2_print.ToString() + "','" + js.photo3 + "', '" + qualifySQL(js.photo_remark3) + "','" + js.photo3_print.ToString() + "','" + js.photo4 + "', '" + qualifySQL(js.photo_remark4) + "','" + js.photo4_print.ToString() + "','" + js.photo5 + "', '" + qualifySQL(js.photo_remark5) + "','" + js.photo5_print.ToString() + "','" + js.photo6 + "', '" + qualifySQL(js.photo_remark6) + "','" + js.photo6_print.ToString() + "', '" + js.L_SEG_HT + "', '" + js.L_OC_HT + "', '" + js.R_PD + "', '" + js.L_PD + "', '" + js.branchuuid + "', '" + js.jobprefix + "', '" + js.R_BC + "', '" + js.L_BC + "', '" + js.R_DIA + "', '" + js.L_DIA + "', '" + js.lens_type + "', '" + qualifySQL(js.history) + "', '" + js.photo_eye_draw_R + "', '" + qualifySQL(js.photo_eye_draw_remark_R) + "', '" + js.photo_eye_draw_print_R.ToString() + "', '" + js.photo_eye_draw_L + "', '" + qualifySQL(js.photo_eye_draw_remark_L) + "', '" + js.photo_eye_draw_print_L.ToString() + "', '" + js.R_ADD_VA + "', '" + js.L_ADD_VA + "', '1');"
        cmd.CommandText = sql
        Try
            cmd.ExecuteNonQuery()

            'ext
            saveJobSheetExt(uuid, js_prev, js_pres)
            ' jobuuid changes from "0" only after both the insert and the ext save have returned
            ' without an exception.
            jobuuid = uuid
        Catch ex As Exception
        End Try
        ' The connection is closed outside the Try, so it is closed on both the success path and
        ' the swallowed-exception path.
        cmd.Connection.Close()
        Return jobuuid
    End Function
    ''' <summary>
    ''' Rewrites every editable column of an existing sheet and then saves both ext records. It
    ''' returns 1 unless an exception occurs. A jobuuid that matches no row still returns 1, and
    ''' saveJobSheetExt will then insert fresh ext rows for it.
    ''' </summary>
    Public Function updateJobSheet(js As optoJobSheet, js_prev As optoJobSheet_ext, js_pres As optoJobSheet_ext) As Integer
        Dim sReturn As Integer = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim jobdate As String = js.jobdate.ToString("yyyy-MM-dd HH:mm:ss")
        Dim sql As String = ""
        ' jobno, jobprefix and branchuuid are not in the SET list, so an update keeps the original
        ' numbering and branch. The row's offline marker is set to '2'.
        sql = "update jobsheet_opto set companyid = '" + WELSALIX3x.companyid + "', refuuid = '" + js.refuuid + "', customeruuid = '" + js.customeruuid + "', optometry_admin_uuid = '" + WELSALIX3x.currentAdminUUID + "', optician_admin_uuid = '" + WELSALIX3x.currentAdminUUID + "', jobdate = '" + jobdate + "', opto_print = '" + js.opto_print.ToString() + "', R_SPH = '" + js.R_SPH + "', R_CYL = '" + js.R_CYL + "', R_AX = '" + js.R_AX + "', R_ADD = '" + js.R_ADD + "', R_VA = '" + js.R_VA + "', L_SPH = '" + js.L_SPH + "', L_CYL = '" + js.L_CYL + "', L_AX = '" + js.L_AX + "', L_ADD = '" + js.L_ADD + "', L_VA = '" + js.L_VA + "', PD = '" + js.N_PD + "', R_PD = '" + js.R_PD + "', L_PD = '" + js.L_PD + "', SEG_HT = '" + js.R_SEG_HT + "', L_SEG_HT = '" + js.L_SEG_HT + "', OC_HT = '" + js.R_OC_HT + "', L_OC_HT = '" + js.L_OC_HT + "', R_BC = '" + js.R_BC + "', L_BC = '" + js.L_BC + "', R_DIA = '" + js.R_DIA + "', L_DIA = '" + js.L_DIA + "', lens_type = '" + js.lens_type + "', frame = '" + qualifySQL(js.frame) + "', lenses = '" + qualifySQL(js.lenses) + "', remark = '" + qualifySQL(js.remark) + "', history = '" + qualifySQL(js.history) + "', photo1 = '" + js.photo1 + "', photo_remark1 = '" + qualifySQL(js.photo_remark1) + "', photo1_print = '" + js.photo1_print.ToString() + "', photo2 = '" + js.photo2 + "', photo_remark2 = '" + qualifySQL(js.photo_remark2) + "', photo2_print = '" + js.photo2_print.ToString() + "', photo3 = '" + js.photo3 + "', photo_remark3 = '" + qualifySQL(js.photo_remark3) + "', photo3_print = '" + js.photo3_print.ToString() + "', photo4 = '" + js.photo4 + "', photo_remark4 = '" + qualifySQL(js.photo_remark4) + "', photo4_print = '" + js.photo4_print.ToString() + "', photo5 = '" + js.photo5 + "', photo_remark5 = '" + qualifySQL(js.photo_remark5) + "', photo5_print = '" + js.photo5_print.ToString() + "', photo6 = '" + js.photo6 + "', photo_remark6 = '" + qualifySQL(js.photo_remark6) + "', photo6_print = '" + js.photo6_print.ToString() + "', photo_eye_draw_R = '" + js.photo_eye_draw_R + "', photo_eye_draw_remark_R = '" + qualifySQL(js.photo_eye_draw_remark_R) + "', photo_eye_draw_print_R = '" + js.photo_eye_draw_print_R.ToString() + "', photo_eye_draw_L = '" + js.photo_eye_draw_L + "', photo_eye_draw_remark_L = '" + qualifySQL(js.photo_eye_draw_remark_L) + "', photo_eye_draw_print_L = '" + js.photo_eye_draw_print_L.ToString() + "', R_ADD_VA = '" + js.R_ADD_VA + "', L_ADD_VA = '" + js.L_ADD_VA + "', offline = '2' where jobuuid = '" + js.jobuuid + "';"
        cmd.CommandText = sql
        Try
            cmd.ExecuteNonQuery()
            'ext
            saveJobSheetExt(js.jobuuid, js_prev, js_pres)
            sReturn = 1
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return sReturn
    End Function

    ''' <summary>
    ''' Decides between insert and update by counting existing ext rows for the job. If the count
    ''' query fails, iresult stays 0 and the insert path is taken. When the count is above 0, both
    ''' types are updated; a type with no row is then matched by no row and is not created.
    ''' </summary>
    Private Sub saveJobSheetExt(jobuuid As String, js_prev As optoJobSheet_ext, js_pres As optoJobSheet_ext)
        Dim my_cmd As SqlClient.SqlCommand = getCmd()
        my_cmd.Connection.Open()
        Dim sql As String = ""
        sql = "select count(jobextuuid) from jobsheet_opto_ext where jobuuid = '" + jobuuid + "';"
        my_cmd.CommandText = sql
        Dim iresult As Integer = 0
        Try
            iresult = my_cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        ' The count uses its own command and connection, which is closed before the insert or
        ' update helpers open theirs.
        my_cmd.Connection.Close()

        ' The "previous" record is always written before "prescription", on both the update and
        ' the insert path.
        If iresult > 0 Then
            updateJobSheetExt(jobuuid, js_prev, "previous")
            updateJobSheetExt(jobuuid, js_pres, "prescription")
        Else
            insertJobSheetExt(jobuuid, js_prev, "previous")
            insertJobSheetExt(jobuuid, js_pres, "prescription")
        End If
    End Sub
    ''' <summary>
    ''' Inserts one ext row under a new GUID, tagged with the given type and offline '1'. It has no
    ''' Try, so an exception reaches saveJobSheet or updateJobSheet, which swallow it and report
    ''' failure.
    ''' </summary>
    Private Sub insertJobSheetExt(jobuuid As String, js_ext As optoJobSheet_ext, type As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim id As Guid = Guid.NewGuid()
        Dim uuid As String = id.ToString

        Dim sql As String = ""
        sql = "insert into jobsheet_opto_ext(jobextuuid, jobuuid, companyid, opto_print, R_SPH, R_CYL, R_AX, R_ADD, R_VA, L_SPH, L_CYL, L_AX, L_ADD, L_VA, N_PD, R_SEG_HT, R_OC_HT, L_SEG_HT, L_OC_HT, R_PD, L_PD, opto_ext_type, R_BC, L_BC, R_DIA, L_DIA, lens_type, R_ADD_VA, L_ADD_VA, offline) values('" + uuid + "', '" + jobuuid + "', '" + WELSALIX3x.companyid + "', '" + js_ext.opto_print.ToString() + "','" + js_ext.R_SPH + "', '" + js_ext.R_CYL + "', '" + js_ext.R_AX + "', '" + js_ext.R_ADD + "', '" + js_ext.R_VA + "', '" + js_ext.L_SPH + "', '" + js_ext.L_CYL + "', '" + js_ext.L_AX + "', '" + js_ext.L_ADD + "', '" + js_ext.L_VA + "', '" + js_ext.N_PD + "', '" + js_ext.R_SEG_HT + "', '" + js_ext.R_OC_HT + "', '" + js_ext.L_SEG_HT + "', '" + js_ext.L_OC_HT + "', '" + js_ext.R_PD + "', '" + js_ext.L_PD + "', '" + type + "', '" + js_ext.R_BC + "', '" + js_ext.L_BC + "', '" + js_ext.R_DIA + "', '" + js_ext.L_DIA + "', '" + js_ext.lens_type + "', '" + js_ext.R_ADD_VA + "', '" + js_ext.L_ADD_VA + "', '1');"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Updates the single ext row matched by jobuuid and type, and sets offline to '2'. As with the
    ''' insert, exceptions go to the caller.
    ''' </summary>
    Private Sub updateJobSheetExt(jobuuid As String, js_ext As optoJobSheet_ext, type As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = "update jobsheet_opto_ext set companyid = '" + WELSALIX3x.companyid + "', opto_print = '" + js_ext.opto_print.ToString() + "', R_SPH = '" + js_ext.R_SPH + "', R_CYL = '" + js_ext.R_CYL + "', R_AX = '" + js_ext.R_AX + "', R_ADD = '" + js_ext.R_ADD + "', R_VA = '" + js_ext.R_VA + "', L_SPH = '" + js_ext.L_SPH + "', L_CYL = '" + js_ext.L_CYL + "', L_AX = '" + js_ext.L_AX + "', L_ADD = '" + js_ext.L_ADD + "', L_VA = '" + js_ext.L_VA + "', N_PD = '" + js_ext.N_PD + "', R_PD = '" + js_ext.R_PD + "', L_PD = '" + js_ext.L_PD + "', R_SEG_HT = '" + js_ext.R_SEG_HT + "', L_SEG_HT = '" + js_ext.L_SEG_HT + "', R_OC_HT = '" + js_ext.R_OC_HT + "', L_OC_HT = '" + js_ext.L_OC_HT + "', R_BC = '" + js_ext.R_BC + "', L_BC = '" + js_ext.L_BC + "', R_DIA = '" + js_ext.R_DIA + "', L_DIA = '" + js_ext.L_DIA + "', lens_type = '" + js_ext.lens_type + "', R_ADD_VA = '" + js_ext.R_ADD_VA + "', L_ADD_VA = '" + js_ext.L_ADD_VA + "', offline = '2' where jobuuid = '" + jobuuid + "' and opto_ext_type = '" + type + "';"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Returns the next job number for the current branch, counting jobs with an empty or null
    ''' branch as well. Sorting uses convert(int, jobno), so the numbers compare as integers; for
    ''' example, stored "9" and "41" give 41 and then 42. An empty table gives 1. The query passes
    ''' through t_my_select before it runs.
    ''' </summary>
    Public Function getJobNumber() As Integer
        Dim dt As New DataTable
        Dim iJobNo As Integer = 1
        Dim sql As String = ""
        sql = "select top(1) jobno from jobsheet_opto where (branchuuid is null or branchuuid = '' or branchuuid = '" + WELSALIX3x.currentBranchUUID + "') order by convert(int, jobno) desc"
        sql = t_my_select(sql)
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            ' The column is read as "jobNo" although the query selects "jobno"; DataTable column
            ' lookup by name is case-insensitive, so it still resolves.
            iJobNo = dt(0).Item("jobNo") + 1
        End If

        Return iJobNo
    End Function
    ''' <summary>
    ''' Loads one job sheet by its GUID, limited to jobs of the current branch or with no branch. An
    ''' empty jobuuid, or no matching row, returns a default structure with empty strings, zero
    ''' flags and the default date.
    ''' </summary>
    Public Function loadJS(jobuuid As String) As optoJobSheet
        Dim sReturn As New optoJobSheet
        If jobuuid <> "" Then
            Dim dt As New DataTable
            Dim sql As String = ""
            ' The left join keeps the job when no pos row matches refuuid, and coalesce then gives
            ' an empty transno instead of NULL.
            sql = "select jo.*, coalesce(p.transno, '') as transno from jobsheet_opto jo left join pos p on p.posuuid = jo.refuuid where jobuuid = '" + jobuuid + "' and (jo.branchuuid is null or jo.branchuuid = '' or jo.branchuuid = '" + WELSALIX3x.currentBranchUUID + "');"
            Dim adp As SqlDataAdapter = getAdp(sql)
            adp.Fill(dt)
            If dt.Rows.Count > 0 Then
                sReturn.branchuuid = dt(0).Item("branchuuid").ToString
                sReturn.jobuuid = dt(0).Item("jobuuid").ToString
                sReturn.jobprefix = dt(0).Item("jobprefix").ToString
                sReturn.jobno = dt(0).Item("jobno").ToString

                sReturn.refuuid = dt(0).Item("refuuid").ToString
                sReturn.customeruuid = dt(0).Item("customeruuid").ToString

                sReturn.jobdate = dt(0).Item("jobdate")
                ' A direct Integer assignment throws when the column is DBNull or not numeric. The
                ' Catch turns that into the default print flag of 1; the same pattern is used for
                ' each photo flag below.
                Try
                    sReturn.opto_print = dt(0).Item("opto_print")
                Catch ex As Exception
                    sReturn.opto_print = 1
                End Try

                sReturn.R_SPH = dt(0).Item("R_SPH").ToString
                sReturn.R_CYL = dt(0).Item("R_CYL").ToString
                sReturn.R_AX = dt(0).Item("R_AX").ToString
                sReturn.R_ADD = dt(0).Item("R_ADD").ToString
                sReturn.R_VA = dt(0).Item("R_VA").ToString

                sReturn.L_SPH = dt(0).Item("L_SPH").ToString
                sReturn.L_CYL = dt(0).Item("L_CYL").ToString
                sReturn.L_AX = dt(0).Item("L_AX").ToString
                sReturn.L_ADD = dt(0).Item("L_ADD").ToString
                sReturn.L_VA = dt(0).Item("L_VA").ToString

                ' The values come back from SEG_HT, PD and OC_HT into the R_ and N_ fields,
                ' mirroring the column mapping used on save.
                sReturn.R_SEG_HT = dt(0).Item("SEG_HT").ToString
                sReturn.L_SEG_HT = dt(0).Item("L_SEG_HT").ToString
                sReturn.N_PD = dt(0).Item("PD").ToString
                sReturn.R_PD = dt(0).Item("R_PD").ToString
                sReturn.L_PD = dt(0).Item("L_PD").ToString
                sReturn.R_OC_HT = dt(0).Item("OC_HT").ToString
                sReturn.L_OC_HT = dt(0).Item("L_OC_HT").ToString

                sReturn.R_BC = dt(0).Item("R_BC").ToString
                sReturn.L_BC = dt(0).Item("L_BC").ToString
                sReturn.R_DIA = dt(0).Item("R_DIA").ToString
                sReturn.L_DIA = dt(0).Item("L_DIA").ToString
                sReturn.lens_type = dt(0).Item("lens_type").ToString
                sReturn.frame = dt(0).Item("frame").ToString
                sReturn.lenses = dt(0).Item("lenses").ToString
                sReturn.remark = dt(0).Item("remark").ToString
                sReturn.history = dt(0).Item("history").ToString

                sReturn.R_ADD_VA = dt(0).Item("R_ADD_VA").ToString
                sReturn.L_ADD_VA = dt(0).Item("L_ADD_VA").ToString

                sReturn.photo1 = dt(0).Item("photo1").ToString
                sReturn.photo_remark1 = dt(0).Item("photo_remark1").ToString
                Try
                    sReturn.photo1_print = dt(0).Item("photo1_print")
                Catch ex As Exception
                    sReturn.photo1_print = 1
                End Try

                sReturn.photo2 = dt(0).Item("photo2").ToString
                sReturn.photo_remark2 = dt(0).Item("photo_remark2").ToString
                Try
                    sReturn.photo2_print = dt(0).Item("photo2_print")
                Catch ex As Exception
                    sReturn.photo2_print = 1
                End Try

                sReturn.photo3 = dt(0).Item("photo3").ToString
                sReturn.photo_remark3 = dt(0).Item("photo_remark3").ToString
                Try
                    sReturn.photo3_print = dt(0).Item("photo3_print")
                Catch ex As Exception
                    sReturn.photo3_print = 1
                End Try

                sReturn.photo4 = dt(0).Item("photo4").ToString
                sReturn.photo_remark4 = dt(0).Item("photo_remark4").ToString
                Try
                    sReturn.photo4_print = dt(0).Item("photo4_print")
                Catch ex As Exception
                    sReturn.photo4_print = 1
                End Try

                sReturn.photo5 = dt(0).Item("photo5").ToString
                sReturn.photo_remark5 = dt(0).Item("photo_remark5").ToString
                Try
                    sReturn.photo5_print = dt(0).Item("photo5_print")
                Catch ex As Exception
                    sReturn.photo5_print = 1
                End Try

                sReturn.photo6 = dt(0).Item("photo6").ToString
                sReturn.photo_remark6 = dt(0).Item("photo_remark6").ToString
                Try
                    sReturn.photo6_print = dt(0).Item("photo6_print")
                Catch ex As Exception
                    sReturn.photo6_print = 1
                End Try

                sReturn.photo_eye_draw_R = dt(0).Item("photo_eye_draw_R").ToString
                sReturn.photo_eye_draw_remark_R = dt(0).Item("photo_eye_draw_remark_R").ToString
                ' For the eye drawings the fallback is 0, unlike the photo flags.
                Try
                    sReturn.photo_eye_draw_print_R = dt(0).Item("photo_eye_draw_print_R")
                Catch ex As Exception
                    sReturn.photo_eye_draw_print_R = 0
                End Try

                sReturn.photo_eye_draw_L = dt(0).Item("photo_eye_draw_L").ToString
                sReturn.photo_eye_draw_remark_L = dt(0).Item("photo_eye_draw_remark_L").ToString
                Try
                    sReturn.photo_eye_draw_print_L = dt(0).Item("photo_eye_draw_print_L")
                Catch ex As Exception
                    sReturn.photo_eye_draw_print_L = 0
                End Try

                sReturn.transno = dt(0).Item("transno").ToString
            End If
        End If

        Return sReturn
    End Function
    ''' <summary>
    ''' Loads the ext record of the given type ("previous" or "prescription" as written by
    ''' saveJobSheetExt). An empty jobuuid or no row gives a default structure. opto_ext_type is not
    ''' copied back, because the caller already holds it.
    ''' </summary>
    Public Function loadJSExt(jobuuid As String, type As String) As optoJobSheet_ext
        Dim sReturn As New optoJobSheet_ext
        If jobuuid <> "" Then
            Dim dt As New DataTable
            Dim sql As String = ""
            ' This query has no branch or offline filter, so ext rows marked '3' by deleteJobSheet
            ' are still returned.
            sql = "select jo.* from jobsheet_opto_ext jo where jobuuid = '" + jobuuid + "' and opto_ext_type = '" + type + "';"
            Dim adp As SqlDataAdapter = getAdp(sql)
            adp.Fill(dt)
            If dt.Rows.Count > 0 Then
                sReturn.jobuuid = dt(0).Item("jobuuid").ToString

                Try
                    sReturn.opto_print = dt(0).Item("opto_print")
                Catch ex As Exception
                    sReturn.opto_print = 1
                End Try

                sReturn.R_SPH = dt(0).Item("R_SPH").ToString
                sReturn.R_CYL = dt(0).Item("R_CYL").ToString
                sReturn.R_AX = dt(0).Item("R_AX").ToString
                sReturn.R_ADD = dt(0).Item("R_ADD").ToString
                sReturn.R_VA = dt(0).Item("R_VA").ToString

                sReturn.L_SPH = dt(0).Item("L_SPH").ToString
                sReturn.L_CYL = dt(0).Item("L_CYL").ToString
                sReturn.L_AX = dt(0).Item("L_AX").ToString
                sReturn.L_ADD = dt(0).Item("L_ADD").ToString
                sReturn.L_VA = dt(0).Item("L_VA").ToString

                sReturn.R_SEG_HT = dt(0).Item("R_SEG_HT").ToString
                sReturn.L_SEG_HT = dt(0).Item("L_SEG_HT").ToString
                sReturn.N_PD = dt(0).Item("N_PD").ToString
                sReturn.R_PD = dt(0).Item("R_PD").ToString
                sReturn.L_PD = dt(0).Item("L_PD").ToString
                sReturn.R_OC_HT = dt(0).Item("R_OC_HT").ToString
                sReturn.L_OC_HT = dt(0).Item("L_OC_HT").ToString

                sReturn.R_BC = dt(0).Item("R_BC").ToString
                sReturn.L_BC = dt(0).Item("L_BC").ToString
                sReturn.R_DIA = dt(0).Item("R_DIA").ToString
                sReturn.L_DIA = dt(0).Item("L_DIA").ToString
                sReturn.lens_type = dt(0).Item("lens_type").ToString

                sReturn.R_ADD_VA = dt(0).Item("R_ADD_VA").ToString
                sReturn.L_ADD_VA = dt(0).Item("L_ADD_VA").ToString
            End If
        End If

        Return sReturn
    End Function
    ''' <summary>
    ''' Soft-deletes a job by setting offline to '3' on the main row and then on its ext rows,
    ''' reusing one command. If the first update throws, the second is skipped and 0 is returned; 1
    ''' means both statements ran.
    ''' </summary>
    Public Function deleteJobSheet(jobuuid As String) As Integer
        Dim sReturn As Integer = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = "update jobsheet_opto set offline = '3' where jobuuid = '" + jobuuid + "';"
        cmd.CommandText = sql
        Try
            cmd.ExecuteNonQuery()

            sql = "update jobsheet_opto_ext set offline = '3' where jobuuid = '" + jobuuid + "';"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sReturn = 1
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return sReturn
    End Function

    ''' <summary>
    ''' Returns the contact columns of one customer. An empty id returns a DataTable with no columns
    ''' and no rows, and an unknown id returns the columns with no rows.
    ''' </summary>
    Public Function loadCustomerInfo(customeruuid As String) As DataTable
        Dim dt As New DataTable
        If customeruuid <> "" Then
            Dim sql As String = ""
            sql = "select c.comname, c.ic, c.add1,c.add2,c.add3, c.city, c.state, c.postcode, c.office_no, c.office_no2, c.office_no3, c.email, c.job_position, c.job_field, c.job_company from customer c where c.customeruuid = '" + customeruuid + "';"
            Dim adp As SqlDataAdapter = getAdp(sql)
            adp.Fill(dt)
        End If
        Return dt
    End Function
    ''' <summary>
    ''' Links a job to a pos transaction by storing its posuuid in refuuid. That is the key loadJS
    ''' and getJobSheetList use to show transno and amount. Returns 1 unless the statement throws.
    ''' </summary>
    Public Function updateJobSheetReceiptNo(jobuuid As String, posuuid As String) As Integer
        Dim sReturn As Integer = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = "update jobsheet_opto set refuuid = '" + posuuid + "' where jobuuid = '" + jobuuid + "';"
        cmd.CommandText = sql
        Try
            cmd.ExecuteNonQuery()
            sReturn = 1
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        Return sReturn
    End Function
    ''' <summary>
    ''' Lists the item code and quantity of every pos line matching qwhere and binds them to
    ''' frmOptoJobSheet's receipt grid. qwhere is placed right after "where" and must be a complete
    ''' non-empty condition.
    ''' </summary>
    Public Function getReceiptList(qwhere As String) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = "select coalesce(posdtl.itemcode, '') as itemcode, coalesce(posdtl.itemqty, '') as itemqty from pos p left join posdetail posdtl ON p.posuuid = posdtl.posuuid where " + qwhere + " ;"
        cmd.CommandText = sql
        ' A reader is opened on the command and closed after the adapter has filled the table. It
        ' must be closed before the connection is closed at the end.
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim adp As Object = getAdp(sql)
        adp.Fill(dt)
        dr.Close()

        cmd.Connection.Close()

        ' The grid is bound to the table's DefaultView and refreshed before layoutReceiptNew runs,
        ' so the layout works on the new rows.
        frmOptoJobSheet.gcReceipt.DataSource = dt.DefaultView
        frmOptoJobSheet.gcReceipt.RefreshDataSource()
        frmOptoJobSheet.gvReceipt.RefreshData()

        frmOptoJobSheet.layoutReceiptNew()

        Return dt
    End Function
    ''' <summary>
    ''' Returns the job list for the company and current branch, leaving out rows marked offline
    ''' '3'. qwhere is added after the branch condition, so it must be empty or begin with "and".
    ''' </summary>
    Public Function getJobSheetList(qwhere As String) As DataTable
        Dim dt As New DataTable
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        ' amount is the pos_payment amount cast to DEC(12,2), or 0.00 when the job has no pos or
        ' payment. A pos with several payment rows gives one list row per payment because of the
        ' left join.
        sql = "select jo.jobno, coalesce(c.comname, '') as comname, coalesce(p.transno, '') as transno, jo.jobdate, jo.jobuuid,Cast(Coalesce((pp.amount), 0.00) AS DEC(12,2)) as amount, jo.remark, coalesce(c.ic, '') as ic, coalesce(p.posuuid, '') as posuuid, jo.photo1, jo.photo2, jo.photo3, jo.photo4, jo.photo5, jo.photo6, jo.customeruuid from jobsheet_opto jo left join customer c on c.customeruuid = jo.customeruuid left join pos p on p.posuuid = jo.refuuid left join pos_payment pp on pp.posuuid = p.posuuid where jo.companyid='" + WELSALIX3x.companyid + "' and (jo.offline is null or jo.offline != '3') and (jo.branchuuid is null or jo.branchuuid = '' or jo.branchuuid = '" + WELSALIX3x.currentBranchUUID + "') " + qwhere + " order by jo.jobno ;"
        cmd.CommandText = sql
        Dim adp As Object = getAdp(sql)
        adp.Fill(dt)
        cmd.Connection.Close()

        Return dt
    End Function
    ''' <summary>
    ''' Returns the customer GUID of a job that is not marked '3', or Nothing when no row matches,
    ''' since ExecuteScalar gives null for an empty result. The function has no declared return
    ''' type, so it returns Object.
    ''' </summary>
    Public Function getCustomeruuid(selectedJobuuid As String)
        Dim sReturn As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        sql = "select c.customeruuid from jobsheet_opto jo left join customer c on c.customeruuid = jo.customeruuid where jo.companyid='" + WELSALIX3x.companyid + "' and (jo.offline is null or jo.offline != '3') AND jo.jobuuid = '" + selectedJobuuid + "';"
        cmd.CommandText = sql
        sReturn = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return sReturn
    End Function

End Class
