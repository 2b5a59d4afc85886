' Reads and writes pet rows and pet job sheets and fills WinForms combo boxes with distinct pet
' values. Every statement is built as a string, with text values wrapped by db.qualifySQL and
' company and admin identifiers read from welsalix3x; several statements are then passed through
' tsql_mysql before they run. Nothing is physically deleted: inserts set offline '1', updates set
' '2' and removals set '3', and getJobNumber, getJobSheetList and loadPetJobSheetByrefuuid skip
' rows marked '3'. savePetJobSheet numbers each new sheet through getJobNumber, and
' savePetJobSheetrefuuid later ties a sheet to the pos row that getJobSheetList joins on refuuid.
Imports System.Windows.Forms

Public Class clsPets

    ''' <summary>
    ''' Supplies the commands (getCmd), the adapters (getAdp) and the qualifySQL wrapper that is
    ''' applied to every text value placed between quotes in the queries below.
    ''' </summary>
    Private db As dbComm
    ''' <summary>
    ''' Provides companyid, which is stamped on new pets and job sheets and scopes the job sheet
    ''' lookups. Also provides currentAdminID, which is written to created_by and updated_by.
    ''' </summary>
    Private welsalix3x As WelsalixOnline

    ''' <summary>
    ''' One pet row as it is passed between the screens and this class. save ignores petuuid and
    ''' generates its own key, while update and getPet match on a separate petuuid argument. dob and
    ''' vaccination are written with the time forced to midnight.
    ''' </summary>
    Public Structure pet_struct
        Public petuuid As String
        Public name As String
        Public type As String
        Public breed As String
        Public gender As String
        Public dob As Date
        Public color As String
        Public remark As String
        Public photo1 As String
        Public photo2 As String
        Public photo3 As String
        Public photo4 As String
        Public photo5 As String
        Public photo6 As String
        Public photo7 As String
        Public photo8 As String
        Public photo9 As String
        Public photo10 As String
        Public customeruuid As String
        Public weight As String
        Public vaccination As Date
        Public microchipno As String
        Public status As String
    End Structure

    ''' <summary>
    ''' One job sheet row. The Integer fields are per-condition markers grouped by body area, and
    ''' each group ends with a _normal field. They are written as quoted decimal text and read back
    ''' by implicit conversion from the column text. pet_jobsheet_no is filled on load, but
    ''' savePetJobSheet allocates its own number instead of using it.
    ''' </summary>
    Structure petJobsheet
        Public pet_jobsheetuuid As String
        Public pet_jobsheet_prefix As String
        Public pet_jobsheet_no As String
        Public pet_jobsheet_date As Date
        Public petuuid As String
        Public refuuid As String

        Public pet_body_bite_butt_leg As Integer
        Public pet_body_over_weight As Integer
        Public pet_body_under_weight As Integer
        Public pet_body_normal As Integer

        Public pet_skin_coat_dry_coat As Integer
        Public pet_skin_coat_dandruff_flaking As Integer
        Public pet_skin_coat_hot_spot As Integer
        Public pet_skin_coat_red_spot As Integer
        Public pet_skin_coat_scales_crusts As Integer
        Public pet_skin_coat_itching As Integer
        Public pet_skin_coat_tangle As Integer
        Public pet_skin_coat_smelly_skin As Integer
        Public pet_skin_coat_shedding As Integer
        Public pet_skin_coat_yellow_skin As Integer
        Public pet_skin_coat_normal As Integer

        Public pet_eye_tear_stain As Integer
        Public pet_eye_gum As Integer
        Public pet_eye_eye_skin_redness As Integer
        Public pet_eye_inflammation As Integer
        Public pet_eye_redness As Integer
        Public pet_eye_normal As Integer

        Public pet_ear_dirty As Integer
        Public pet_ear_ear_mite As Integer
        Public pet_ear_infect_inflammation As Integer
        Public pet_ear_smelly As Integer
        Public pet_ear_skin_redness As Integer
        Public pet_ear_wrinkle_skin As Integer
        Public pet_ear_dandruff_flaking As Integer
        Public pet_ear_normal As Integer

        Public pet_paw_paw_licking_chewing As Integer
        Public pet_paw_paw_pad_redness As Integer
        Public pet_paw_dandruff_flaking As Integer
        Public pet_paw_swollen_paw As Integer
        Public pet_paw_allergy As Integer
        Public pet_paw_normal As Integer

        Public pet_oral_bad_breath As Integer
        Public pet_oral_tartar As Integer
        Public pet_oral_yellowish As Integer
        Public pet_oral_normal As Integer

        Public pet_overall_diarrhea As Integer
        Public pet_overall_abnormal_stool As Integer
        Public pet_overall_flea_tick As Integer
        Public pet_overall_wound As Integer
        Public pet_overall_sarcoma As Integer
        Public pet_overall_joint_problem As Integer
        Public pet_overall_vomit As Integer
        Public pet_overall_normal As Integer

        Public pet_remark As String

        Public pet_side_view_draw_L As String
        Public pet_side_view_draw_R As String
        Public pet_back_view_draw As String
        Public pet_front_view_draw As String
        Public pet_bottom_view As String

        Public pet_photo1 As String
        Public pet_photo_remark1 As String
        Public pet_photo2 As String
        Public pet_photo_remark2 As String
        Public pet_photo3 As String
        Public pet_photo_remark3 As String
        Public pet_photo4 As String
        Public pet_photo_remark4 As String
        Public pet_photo5 As String
        Public pet_photo_remark5 As String
        Public pet_photo6 As String
        Public pet_photo_remark6 As String
    End Structure

    ''' <summary>
    ''' Both dependencies are held for the lifetime of the instance. Every method uses db, and the
    ''' insert, update and job sheet lookup methods also read welsalix3x.
    ''' </summary>
    Public Sub New(ByVal db_ As dbComm, ByVal welsalix3x_ As WelsalixOnline)
        db = db_
        welsalix3x = welsalix3x_
    End Sub

    ''' <summary>
    ''' Inserts a new pet row and returns the GUID string generated for it. Whatever p.petuuid holds
    ''' is not used. The command's connection is opened before the statement runs and closed after
    ''' it.
    ''' </summary>
    Public Function save(ByVal p As pet_struct) As String
        Dim cmd As SqlClient.SqlCommand = db.getCmd

        cmd.Connection.Open()

        Dim t_petuuid = ""
        Dim t_pet_dob As String = ""
        ' Birth dates before 1960, including an unset Date in year 1, are stored as 1900-01-01.
        ' For example, 0001-01-01 becomes '1900-01-01 00:00:00', while 2019-05-03 14:20 becomes
        ' '2019-05-03 00:00:00'.
        If p.dob.Year < 1960 Then
            t_pet_dob = "1900-01-01 00:00:00"
        Else
            t_pet_dob = p.dob.ToString("yyyy-MM-dd 00:00:00")
        End If

        Dim qstring = ""

        ' The key is generated here rather than by the database, so the caller learns it only from
        ' the return value.
        Dim newID As Guid = Guid.NewGuid
        t_petuuid = newID.ToString

        ' Columns and values must line up one for one. create_date takes the local clock,
        ' companyid comes from welsalix3x, offline is fixed at '1', and vaccination keeps only its
        ' date part.
        qstring = "insert into pet(petuuid, customeruuid, name, breed, type, dob, color, remark,gender, create_date, photo1, photo2, photo3, photo4, photo5, photo6, photo7, photo8, photo9, photo10, companyid, offline, weight, vaccination, microchip_no, [status]) values('" & t_petuuid & "', '" & db.qualifySQL(p.customeruuid) & "', '" & db.qualifySQL(p.name) & "', '" & db.qualifySQL(p.breed) & "', '" & db.qualifySQL(p.type) & "', '" & t_pet_dob & "', '" & db.qualifySQL(p.color) & "', '" & db.qualifySQL(p.remark) & "','" & db.qualifySQL(p.gender) & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & db.qualifySQL(p.photo1) & "', '" & db.qualifySQL(p.photo2) & "', '" & db.qualifySQL(p.photo3) & "', '" & db.qualifySQL(p.photo4) & "', '" & db.qualifySQL(p.photo5) & "', '" & db.qualifySQL(p.photo6) & "', '" & db.qualifySQL(p.photo7) & "', '" & db.qualifySQL(p.photo8) & "', '" & db.qualifySQL(p.photo9) & "', '" & db.qualifySQL(p.photo10) & "', '" & welsalix3x.companyid & "', '1', '" & db.qualifySQL(p.weight) & "', '" & p.vaccination.ToString("yyyy-MM-dd 00:00:00") & "', '" & db.qualifySQL(p.microchipno) & "', '" & db.qualifySQL(p.status) & "')"
        ' The finished statement is passed through tsql_mysql.t_my_insert, and the string it
        ' returns is what is executed.
        qstring = tsql_mysql.t_my_insert(qstring)
        cmd.CommandText = qstring
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return t_petuuid
    End Function

    ''' <summary>
    ''' Overwrites every editable column of the pet whose petuuid equals the petuuid argument, and
    ''' sets offline to '2'. create_date and companyid keep their stored values. The value returned
    ''' is p.petuuid as passed in.
    ''' </summary>
    Public Function update(ByVal petuuid As String, ByVal p As pet_struct) As String
        Dim cmd As SqlClient.SqlCommand = db.getCmd

        cmd.Connection.Open()

        Dim qstring As String = ""

        ' dob is written exactly as given, without the pre-1960 replacement that save applies.
        qstring = "update pet set customeruuid = '" & db.qualifySQL(p.customeruuid) & "', name = '" & db.qualifySQL(p.name) & "', breed = '" & db.qualifySQL(p.breed) & "', type = '" & db.qualifySQL(p.type) & "', color = '" & db.qualifySQL(p.color) & "', gender = '" & db.qualifySQL(p.gender) & "', dob = '" & p.dob.ToString("yyyy-MM-dd 00:00:00") & "', remark = '" & db.qualifySQL(p.remark) & "', photo1 = '" & db.qualifySQL(p.photo1) & "', photo2 = '" & db.qualifySQL(p.photo2) & "', photo3 = '" & db.qualifySQL(p.photo3) & "', photo4 = '" & db.qualifySQL(p.photo4) & "', photo5 = '" & db.qualifySQL(p.photo5) & "', photo6 = '" & db.qualifySQL(p.photo6) & "', photo7 = '" & db.qualifySQL(p.photo7) & "', photo8 = '" & db.qualifySQL(p.photo8) & "', photo9 = '" & db.qualifySQL(p.photo9) & "', photo10 = '" & db.qualifySQL(p.photo10) & "', weight = '" & db.qualifySQL(p.weight) & "', vaccination = '" & p.vaccination.ToString("yyyy-MM-dd 00:00:00") & "', microchip_no = '" & db.qualifySQL(p.microchipno) & "', [status] = '" & db.qualifySQL(p.status) & "', offline = '2' where petuuid = '" & db.qualifySQL(petuuid) & "';"
        qstring = tsql_mysql.t_my_insert(qstring)
        cmd.CommandText = qstring
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return p.petuuid
    End Function

    ''' <summary>
    ''' Loads one pet by petuuid. If no row matches, the default structure comes back, with strings
    ''' set to Nothing and dates at their minimum. If several rows matched, the last row read would
    ''' fill the result. weight, microchip_no and status go through ToString, while the other
    ''' columns are assigned by implicit conversion.
    ''' </summary>
    Function getPet(ByVal petuuid As String) As pet_struct
        Dim rtn_p As New pet_struct

        Dim qstring As String = ""

        ' vaccination is also fetched as vaccination2, converted with style 20 to text of the form
        ' yyyy-mm-dd hh:mi:ss. That text is parsed back with CDate inside the read loop.
        qstring = "select *, CONVERT(nvarchar(50), vaccination, 20) As vaccination2 from pet where petuuid = '" & db.qualifySQL(petuuid) & "';"
        qstring = tsql_mysql.t_my_select(qstring)

        Dim pet As New DataTable

        Dim cmd As SqlClient.SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandText = qstring
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        While dr.Read()
            ' petuuid is copied from the argument rather than read from the row.
            rtn_p.petuuid = petuuid
            rtn_p.customeruuid = dr("customeruuid")
            rtn_p.name = dr("name")
            rtn_p.type = dr("type")
            rtn_p.breed = dr("breed")
            rtn_p.color = dr("color")
            rtn_p.dob = dr("dob")
            rtn_p.gender = dr("gender")
            rtn_p.remark = dr("remark")
            rtn_p.photo1 = dr("photo1")
            rtn_p.photo2 = dr("photo2")
            rtn_p.photo3 = dr("photo3")
            rtn_p.photo4 = dr("photo4")
            rtn_p.photo5 = dr("photo5")
            rtn_p.photo6 = dr("photo6")
            rtn_p.photo7 = dr("photo7")
            rtn_p.photo8 = dr("photo8")
            rtn_p.photo9 = dr("photo9")
            rtn_p.photo10 = dr("photo10")
            rtn_p.weight = dr("weight").ToString
            rtn_p.microchipno = dr("microchip_no").ToString
            rtn_p.vaccination = CDate(dr("vaccination2").ToString)
            rtn_p.status = dr("status").ToString
        End While
        dr.Close()

        Return rtn_p
    End Function

    ''' <summary>
    ''' Binds the combo to the distinct breed values of existing pets, sorted. GROUP BY collapses
    ''' duplicates, so ten pets of one breed give a single entry. Setting SelectedIndex to -1 after
    ''' binding leaves the combo with nothing selected.
    ''' </summary>
    Sub populatePetBreedCbo(ByRef cboModel As ComboBox)
        Dim ds As New DataTable
        Dim qstring As String = ""

        qstring = "select breed from pet group by breed order by breed;"
        ' Fill opens the adapter's connection if it is closed and returns it to its prior state,
        ' so no explicit Open or Close is needed here or in the other adapter-based readers.
        Dim da As SqlClient.SqlDataAdapter = db.getAdp(qstring)
        da.Fill(ds)

        cboModel.DataSource = ds
        cboModel.DisplayMember = "breed"
        cboModel.ValueMember = "breed"
        cboModel.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Follows the same pattern as populatePetBreedCbo, for the distinct type values, sorted, with
    ''' nothing selected.
    ''' </summary>
    Sub populatePetTypeCbo(ByRef cboModel As ComboBox)
        Dim ds As New DataTable
        Dim qstring As String = ""

        qstring = "select type from pet group by type Order by type;"
        Dim da As SqlClient.SqlDataAdapter = db.getAdp(qstring)
        da.Fill(ds)

        cboModel.DataSource = ds
        cboModel.DisplayMember = "type"
        cboModel.ValueMember = "type"
        cboModel.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Follows the same pattern as populatePetBreedCbo, for the distinct color values, sorted, with
    ''' nothing selected.
    ''' </summary>
    Sub populatePetColorCbo(ByRef cboModel As ComboBox)
        Dim ds As New DataTable
        Dim qstring As String = ""

        qstring = "select color from pet group by color Order by color;"
        Dim da As SqlClient.SqlDataAdapter = db.getAdp(qstring)
        da.Fill(ds)

        cboModel.DataSource = ds
        cboModel.DisplayMember = "color"
        cboModel.ValueMember = "color"
        cboModel.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Marks a pet by setting offline to '3', but only when no pet_doc row refers to it. Returns 1
    ''' when the flag update ran without an exception. Returns 0 when documents exist or when the
    ''' update threw.
    ''' </summary>
    Function deletePet(ByVal petuuid As String) As Integer
        Dim rtn_int = 0
        Dim qstring = ""
        Dim cmd As SqlClient.SqlCommand

        cmd = db.getCmd
        cmd.Connection.Open()

        qstring = ""
        ' Counts the pet_doc rows for this pet; any nonzero count blocks the flag update.
        qstring = "select count(petuuid) from pet_doc where petuuid = '" & db.qualifySQL(petuuid) & "';"
        cmd.CommandText = qstring
        Dim n_ref As Integer = 0
        Try
            ' ExecuteScalar returns an Object that is converted to Integer implicitly. If the
            ' count query throws, n_ref stays 0 and the update below is still attempted.
            n_ref = cmd.ExecuteScalar
        Catch ex As Exception

        End Try

        If n_ref = 0 Then
            ' The same command and open connection are reused, so the flag update runs straight
            ' after the count on one connection.
            qstring = "update pet set offline = '3' where petuuid = '" & db.qualifySQL(petuuid) & "';"
            cmd.CommandText = qstring
            Try
                cmd.ExecuteNonQuery()
                rtn_int = 1
            Catch ex As Exception

            End Try
        End If

        cmd.Connection.Close()

        Return rtn_int
    End Function

    ''' <summary>
    ''' Loads one job sheet by its uuid. An empty uuid skips the query, and an unmatched uuid leaves
    ''' the result at its defaults: zero markers, Nothing strings and a minimum date. Unlike the
    ''' list queries, this lookup does not test offline, so a sheet flagged '3' still loads.
    ''' </summary>
    Function loadPetJS(ByVal pet_jobsheetuuid As String) As petJobsheet
        Dim rtn_pjs As New petJobsheet

        If pet_jobsheetuuid <> "" Then
            Dim ds As New DataTable
            Dim qstring As String = ""

            qstring = "select pjs.* from pet_jobsheet pjs where pjs.pet_jobsheetuuid = '" & db.qualifySQL(pet_jobsheetuuid) & "';"
            Dim da As SqlClient.SqlDataAdapter = db.getAdp(qstring)
            da.Fill(ds)
            ' Only Rows(0) is read.
            If ds.Rows.Count > 0 Then
                rtn_pjs.pet_jobsheetuuid = ds.Rows(0)("pet_jobsheetuuid").ToString
                rtn_pjs.pet_jobsheet_prefix = ds.Rows(0)("pet_jobsheet_prefix").ToString
                rtn_pjs.pet_jobsheet_no = ds.Rows(0)("pet_jobsheet_no").ToString
                rtn_pjs.pet_jobsheet_date = ds.Rows(0)("pet_jobsheet_date")
                rtn_pjs.petuuid = ds.Rows(0)("petuuid").ToString
                rtn_pjs.refuuid = ds.Rows(0)("refuuid").ToString
                ' Each marker column is read as text and converted to Integer on assignment. For
                ' example, a stored 1 is read as "1" and stored as 1.
                rtn_pjs.pet_body_bite_butt_leg = ds.Rows(0)("pet_body_bite_butt_leg").ToString
                rtn_pjs.pet_body_over_weight = ds.Rows(0)("pet_body_over_weight").ToString
                rtn_pjs.pet_body_under_weight = ds.Rows(0)("pet_body_under_weight").ToString
                rtn_pjs.pet_body_normal = ds.Rows(0)("pet_body_normal").ToString
                rtn_pjs.pet_skin_coat_dry_coat = ds.Rows(0)("pet_skin_coat_dry_coat").ToString
                rtn_pjs.pet_skin_coat_dandruff_flaking = ds.Rows(0)("pet_skin_coat_dandruff_flaking").ToString
                rtn_pjs.pet_skin_coat_hot_spot = ds.Rows(0)("pet_skin_coat_hot_spot").ToString
                rtn_pjs.pet_skin_coat_red_spot = ds.Rows(0)("pet_skin_coat_red_spot").ToString
                rtn_pjs.pet_skin_coat_scales_crusts = ds.Rows(0)("pet_skin_coat_scales_crusts").ToString
                rtn_pjs.pet_skin_coat_itching = ds.Rows(0)("pet_skin_coat_itching").ToString
                rtn_pjs.pet_skin_coat_tangle = ds.Rows(0)("pet_skin_coat_tangle").ToString
                rtn_pjs.pet_skin_coat_smelly_skin = ds.Rows(0)("pet_skin_coat_smelly_skin").ToString
                rtn_pjs.pet_skin_coat_shedding = ds.Rows(0)("pet_skin_coat_shedding").ToString
                rtn_pjs.pet_skin_coat_yellow_skin = ds.Rows(0)("pet_skin_coat_yellow_skin").ToString
                rtn_pjs.pet_skin_coat_normal = ds.Rows(0)("pet_skin_coat_normal").ToString
                rtn_pjs.pet_eye_tear_stain = ds.Rows(0)("pet_eye_tear_stain").ToString
                rtn_pjs.pet_eye_gum = ds.Rows(0)("pet_eye_gum").ToString
                rtn_pjs.pet_eye_eye_skin_redness = ds.Rows(0)("pet_eye_eye_skin_redness").ToString
                rtn_pjs.pet_eye_inflammation = ds.Rows(0)("pet_eye_inflammation").ToString
                rtn_pjs.pet_eye_redness = ds.Rows(0)("pet_eye_redness").ToString
                rtn_pjs.pet_eye_normal = ds.Rows(0)("pet_eye_normal").ToString
                rtn_pjs.pet_ear_dirty = ds.Rows(0)("pet_ear_dirty").ToString
                rtn_pjs.pet_ear_ear_mite = ds.Rows(0)("pet_ear_ear_mite").ToString
                rtn_pjs.pet_ear_infect_inflammation = ds.Rows(0)("pet_ear_infect_inflammation").ToString
                rtn_pjs.pet_ear_smelly = ds.Rows(0)("pet_ear_smelly").ToString
                rtn_pjs.pet_ear_skin_redness = ds.Rows(0)("pet_ear_skin_redness").ToString
                rtn_pjs.pet_ear_wrinkle_skin = ds.Rows(0)("pet_ear_wrinkle_skin").ToString
                rtn_pjs.pet_ear_dandruff_flaking = ds.Rows(0)("pet_ear_dandruff_flaking").ToString
                rtn_pjs.pet_ear_normal = ds.Rows(0)("pet_ear_normal").ToString
                rtn_pjs.pet_paw_paw_licking_chewing = ds.Rows(0)("pet_paw_paw_licking_chewing").ToString
                rtn_pjs.pet_paw_paw_pad_redness = ds.Rows(0)("pet_paw_paw_pad_redness").ToString
                rtn_pjs.pet_paw_dandruff_flaking = ds.Rows(0)("pet_paw_dandruff_flaking").ToString
                rtn_pjs.pet_paw_swollen_paw = ds.Rows(0)("pet_paw_swollen_paw").ToString
                rtn_pjs.pet_paw_allergy = ds.Rows(0)("pet_paw_allergy").ToString
                rtn_pjs.pet_paw_normal = ds.Rows(0)("pet_paw_normal").ToString
                rtn_pjs.pet_oral_bad_breath = ds.Rows(0)("pet_oral_bad_breath").ToString
                rtn_pjs.pet_oral_tartar = ds.Rows(0)("pet_oral_tartar").ToString
                rtn_pjs.pet_oral_yellowish = ds.Rows(0)("pet_oral_yellowish").ToString
                rtn_pjs.pet_oral_normal = ds.Rows(0)("pet_oral_normal").ToString
                rtn_pjs.pet_overall_diarrhea = ds.Rows(0)("pet_overall_diarrhea").ToString
                rtn_pjs.pet_overall_abnormal_stool = ds.Rows(0)("pet_overall_abnormal_stool").ToString
                rtn_pjs.pet_overall_flea_tick = ds.Rows(0)("pet_overall_flea_tick").ToString
                rtn_pjs.pet_overall_wound = ds.Rows(0)("pet_overall_wound").ToString
                rtn_pjs.pet_overall_sarcoma = ds.Rows(0)("pet_overall_sarcoma").ToString
                rtn_pjs.pet_overall_joint_problem = ds.Rows(0)("pet_overall_joint_problem").ToString
                rtn_pjs.pet_overall_vomit = ds.Rows(0)("pet_overall_vomit").ToString
                rtn_pjs.pet_overall_normal = ds.Rows(0)("pet_overall_normal").ToString
                rtn_pjs.pet_remark = ds.Rows(0)("pet_remark").ToString
                rtn_pjs.pet_side_view_draw_L = ds.Rows(0)("pet_side_view_draw_L").ToString
                rtn_pjs.pet_side_view_draw_R = ds.Rows(0)("pet_side_view_draw_R").ToString
                rtn_pjs.pet_back_view_draw = ds.Rows(0)("pet_back_view_draw").ToString
                rtn_pjs.pet_front_view_draw = ds.Rows(0)("pet_front_view_draw").ToString
                rtn_pjs.pet_bottom_view = ds.Rows(0)("pet_bottom_view").ToString
                rtn_pjs.pet_photo1 = ds.Rows(0)("pet_photo1").ToString
                rtn_pjs.pet_photo_remark1 = ds.Rows(0)("pet_photo_remark1").ToString
                rtn_pjs.pet_photo2 = ds.Rows(0)("pet_photo2").ToString
                rtn_pjs.pet_photo_remark2 = ds.Rows(0)("pet_photo_remark2").ToString
                rtn_pjs.pet_photo3 = ds.Rows(0)("pet_photo3").ToString
                rtn_pjs.pet_photo_remark3 = ds.Rows(0)("pet_photo_remark3").ToString
                rtn_pjs.pet_photo4 = ds.Rows(0)("pet_photo4").ToString
                rtn_pjs.pet_photo_remark4 = ds.Rows(0)("pet_photo_remark4").ToString
                rtn_pjs.pet_photo5 = ds.Rows(0)("pet_photo5").ToString
                rtn_pjs.pet_photo_remark5 = ds.Rows(0)("pet_photo_remark5").ToString
                rtn_pjs.pet_photo6 = ds.Rows(0)("pet_photo6").ToString
                rtn_pjs.pet_photo_remark6 = ds.Rows(0)("pet_photo_remark6").ToString
            End If
        End If

        Return rtn_pjs
    End Function

    ''' <summary>
    ''' Returns the next job sheet number. It takes the highest pet_jobsheet_no among rows whose
    ''' offline is NULL or not '3' and adds one, or returns 1 when no such row exists.
    ''' </summary>
    Function getJobNumber() As Integer
        Dim ds As New DataTable
        Dim rtn_no As Integer = 1
        Dim qstring As String = ""
        ' The numbers are stored as text, so the ordering converts them to int. With rows "9" and
        ' "10", a text sort would pick "9" and give 10, while the numeric sort picks "10" and
        ' gives 11.
        qstring = "select top(1) pet_jobsheet_no from pet_jobsheet where (offline is null or offline != '3') order by convert(int, pet_jobsheet_no) desc"

        '======================================
        qstring = tsql_mysql.t_my_select(qstring)
        '======================================

        Dim da As SqlClient.SqlDataAdapter = db.getAdp(qstring)
        da.Fill(ds)
        If ds.Rows.Count > 0 Then
            ' The column value is combined with 1 through implicit conversion, so a stored "41"
            ' yields 42.
            rtn_no = ds.Rows(0)("pet_jobsheet_no") + 1
        End If

        Return rtn_no
    End Function

    ''' <summary>
    ''' Inserts a new job sheet and returns its generated GUID string, or "0" if the insert threw.
    ''' pjs.pet_jobsheetuuid is not used.
    ''' </summary>
    Function savePetJobSheet(ByVal pjs As petJobsheet) As String
        Dim rtn_res As String = "0"

        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()

        Dim newID As Guid = Guid.NewGuid
        Dim t_petjobsheetuuid As String = newID.ToString
        ' The number comes from getJobNumber over all rows not flagged '3' at the time of this
        ' call; pjs.pet_jobsheet_no is ignored.
        Dim t_petjobsheetno As Integer = getJobNumber()

        ' Columns and values must line up one for one. Marker integers are written as quoted
        ' decimal text, and the sheet date keeps its time of day. companyid comes from welsalix3x,
        ' the created and updated fields get the same clock time and currentAdminID, and offline
        ' starts at '1'.
        Dim qstring As String = ""
        '===========================================================================================
        qstring = "insert into [pet_jobsheet]" &
                "([pet_jobsheetuuid], [pet_jobsheet_prefix], [pet_jobsheet_no], [pet_jobsheet_date], [companyid], " &
                "[petuuid], [refuuid], [pet_body_bite_butt_leg], [pet_body_over_weight], [pet_body_under_weight], [pet_body_normal], " &
                "[pet_skin_coat_dry_coat],[pet_skin_coat_dandruff_flaking], [pet_skin_coat_hot_spot], [pet_skin_coat_red_spot], [pet_skin_coat_scales_crusts], [pet_skin_coat_itching], " &
                "[pet_skin_coat_tangle], [pet_skin_coat_smelly_skin], [pet_skin_coat_shedding], [pet_skin_coat_yellow_skin], [pet_skin_coat_normal], " &
                "[pet_eye_tear_stain], [pet_eye_gum], [pet_eye_eye_skin_redness], " &
                "[pet_eye_inflammation], [pet_eye_redness], [pet_eye_normal], " &
                "[pet_ear_dirty], [pet_ear_ear_mite], [pet_ear_infect_inflammation], [pet_ear_smelly], [pet_ear_skin_redness], [pet_ear_wrinkle_skin], [pet_ear_dandruff_flaking], [pet_ear_normal], " &
                "[pet_paw_paw_licking_chewing], [pet_paw_paw_pad_redness], [pet_paw_dandruff_flaking], [pet_paw_swollen_paw], [pet_paw_allergy], [pet_paw_normal], " &
                "[pet_oral_bad_breath], [pet_oral_tartar], [pet_oral_yellowish], [pet_oral_normal], " &
                "[pet_overall_diarrhea], [pet_overall_abnormal_stool], [pet_overall_flea_tick], [pet_overall_wound], [pet_overall_sarcoma], [pet_overall_joint_problem], [pet_overall_vomit], [pet_overall_normal], " &
                "[pet_remark], [pet_side_view_draw_L], [pet_side_view_draw_R], [pet_back_view_draw], [pet_front_view_draw], [pet_bottom_view], " &
                "[pet_photo1], [pet_photo_remark1], [pet_photo2], [pet_photo_remark2], [pet_photo3], [pet_photo_remark3], [pet_photo4], [pet_photo_remark4], [pet_photo5], [pet_photo_remark5], [pet_photo6], [pet_photo_remark6], " &
                "[created_date], [created_by], [updated_date], [updated_by], [offline]) values ('" & t_petjobsheetuuid & "', '" & db.qualifySQL(pjs.pet_jobsheet_prefix) & "', '" & t_petjobsheetno & "', '" & pjs.pet_jobsheet_date.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & welsalix3x.companyid & "', " &
                "'" & db.qualifySQL(pjs.petuuid) & "', '" & db.qualifySQL(pjs.refuuid) & "', '" & pjs.pet_body_bite_butt_leg.ToString & "', '" & pjs.pet_body_over_weight.ToString & "', '" & pjs.pet_body_under_weight.ToString & "', '" & pjs.pet_body_normal.ToString & "', " &
                "'" & pjs.pet_skin_coat_dry_coat.ToString & "', '" & pjs.pet_skin_coat_dandruff_flaking.ToString & "', '" & pjs.pet_skin_coat_hot_spot.ToString & "', '" & pjs.pet_skin_coat_red_spot.ToString & "', '" & pjs.pet_skin_coat_scales_crusts.ToString & "', '" & pjs.pet_skin_coat_itching.ToString & "', " &
                "'" & pjs.pet_skin_coat_tangle.ToString & "', '" & pjs.pet_skin_coat_smelly_skin.ToString & "', '" & pjs.pet_skin_coat_shedding.ToString & "', '" & pjs.pet_skin_coat_yellow_skin.ToString & "', '" & pjs.pet_skin_coat_normal.ToString & "', " &
                "'" & pjs.pet_eye_tear_stain.ToString & "', '" & pjs.pet_eye_gum.ToString & "', '" & pjs.pet_eye_eye_skin_redness.ToString & "', " &
                "'" & pjs.pet_eye_inflammation.ToString & "', '" & pjs.pet_eye_redness.ToString & "', '" & pjs.pet_eye_normal.ToString & "', " &
                "'" & pjs.pet_ear_dirty.ToString & "', '" & pjs.pet_ear_ear_mite.ToString & "', '" & pjs.pet_ear_infect_inflammation.ToString & "', '" & pjs.pet_ear_smelly.ToString & "', '" & pjs.pet_ear_skin_redness.ToString & "', '" & pjs.pet_ear_wrinkle_skin.ToString & "', '" & pjs.pet_ear_dandruff_flaking.ToString & "', '" & pjs.pet_ear_normal.ToString & "', " &
                "'" & pjs.pet_paw_paw_licking_chewing.ToString & "', '" & pjs.pet_paw_paw_pad_redness.ToString & "', '" & pjs.pet_paw_dandruff_flaking.ToString & "', '" & pjs.pet_paw_swollen_paw.ToString & "', '" & pjs.pet_paw_allergy.ToString & "', '" & pjs.pet_paw_normal.ToString & "', " &
                "'" & pjs.pet_oral_bad_breath.ToString & "', '" & pjs.pet_oral_tartar.ToString & "', '" & pjs.pet_oral_yellowish.ToString & "', '" & pjs.pet_oral_normal.ToString & "', " &
                "'" & pjs.pet_overall_diarrhea.ToString & "', '" & pjs.pet_overall_abnormal_stool.ToString & "', '" & pjs.pet_overall_flea_tick.ToString & "', '" & pjs.pet_overall_wound.ToString & "', '" & pjs.pet_overall_sarcoma.ToString & "', '" & pjs.pet_overall_joint_problem.ToString & "', '" & pjs.pet_overall_vomit.ToString & "', '" & pjs.pet_overall_normal.ToString & "', " &
                "'" & db.qualifySQL(pjs.pet_remark) & "', '" & db.qualifySQL(pjs.pet_side_view_draw_L) & "', '" & db.qualifySQL(pjs.pet_side_view_draw_R) & "', '" & db.qualifySQL(pjs.pet_back_view_draw) & "', '" & db.qualifySQL(pjs.pet_front_view_draw) & "', '" & db.qualifySQL(pjs.pet_bottom_view) & "', " &
                "'" & db.qualifySQL(pjs.pet_photo1) & "', '" & db.qualifySQL(pjs.pet_photo_remark1) & "', '" & db.qualifySQL(pjs.pet_photo2) & "', '" & db.qualifySQL(pjs.pet_photo_remark2) & "', '" & db.qualifySQL(pjs.pet_photo3) & "', '" & db.qualifySQL(pjs.pet_photo_remark3) & "', '" & db.qualifySQL(pjs.pet_photo4) & "', '" & db.qualifySQL(pjs.pet_photo_remark4) & "', '" & db.qualifySQL(pjs.pet_photo5) & "', '" & db.qualifySQL(pjs.pet_photo_remark5) & "', '" & db.qualifySQL(pjs.pet_photo6) & "', '" & db.qualifySQL(pjs.pet_photo_remark6) & "', " &
                "'" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & welsalix3x.currentAdminID & "', '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & welsalix3x.currentAdminID & "', '1');"
        '===========================================================================================
        '======================================
        qstring = tsql_mysql.t_my_insert(qstring)
        '======================================

        cmd.CommandText = qstring

        Try
            cmd.ExecuteNonQuery()
            ' rtn_res becomes the new uuid only after ExecuteNonQuery returns. Any exception is
            ' caught and discarded, so the caller sees "0".
            rtn_res = t_petjobsheetuuid
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        Return rtn_res
    End Function

    ''' <summary>
    ''' Rewrites a job sheet's pet, reference, date, markers, drawings, photos and remark, matching
    ''' on pjs.pet_jobsheetuuid. Prefix, number, companyid and the created fields are left
    ''' untouched, while updated_date, updated_by and offline '2' are set. Returns 1 if the
    ''' statement ran without an exception, even when no row matched, and 0 otherwise.
    ''' </summary>
    Function updatePetJobSheet(ByVal pjs As petJobsheet) As Integer
        Dim rtn_res As Integer = 0

        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()

        Dim qstring As String = ""
        '===========================================================================================
        qstring = "update [pet_jobsheet] set " &
                    "[petuuid] = '" & db.qualifySQL(pjs.petuuid) & "', [refuuid] = '" & db.qualifySQL(pjs.refuuid) & "', [pet_jobsheet_date] = '" & pjs.pet_jobsheet_date.ToString("yyyy-MM-dd HH:mm:ss") & "', [pet_body_bite_butt_leg] = '" & pjs.pet_body_bite_butt_leg.ToString & "', [pet_body_over_weight] = '" & pjs.pet_body_over_weight.ToString & "', " &
                    "[pet_body_under_weight] = '" & pjs.pet_body_under_weight.ToString & "', [pet_body_normal] = '" & pjs.pet_body_normal.ToString & "', [pet_skin_coat_dry_coat] = '" & pjs.pet_skin_coat_dry_coat.ToString & "', [pet_skin_coat_dandruff_flaking] = '" & pjs.pet_skin_coat_dandruff_flaking.ToString & "', [pet_skin_coat_hot_spot] = '" & pjs.pet_skin_coat_hot_spot.ToString & "', " &
                    "[pet_skin_coat_red_spot] = '" & pjs.pet_skin_coat_red_spot.ToString & "', [pet_skin_coat_scales_crusts] = '" & pjs.pet_skin_coat_scales_crusts.ToString & "', [pet_skin_coat_itching] = '" & pjs.pet_skin_coat_itching.ToString & "', [pet_skin_coat_tangle] = '" & pjs.pet_skin_coat_tangle.ToString & "', [pet_skin_coat_smelly_skin] = '" & pjs.pet_skin_coat_smelly_skin.ToString & "', " &
                    "[pet_skin_coat_shedding] = '" & pjs.pet_skin_coat_shedding.ToString & "', [pet_skin_coat_yellow_skin] = '" & pjs.pet_skin_coat_yellow_skin.ToString & "', [pet_skin_coat_normal] = '" & pjs.pet_skin_coat_normal.ToString & "', [pet_eye_tear_stain] = '" & pjs.pet_eye_tear_stain.ToString & "', [pet_eye_gum] = '" & pjs.pet_eye_gum.ToString & "', " &
                    "[pet_eye_eye_skin_redness] = '" & pjs.pet_eye_eye_skin_redness.ToString & "', [pet_eye_inflammation] = '" & pjs.pet_eye_inflammation.ToString & "', [pet_eye_redness] = '" & pjs.pet_eye_redness.ToString & "', [pet_eye_normal] = '" & pjs.pet_eye_normal.ToString & "', [pet_ear_dirty] = '" & pjs.pet_ear_dirty.ToString & "', " &
                    "[pet_ear_ear_mite] = '" & pjs.pet_ear_ear_mite.ToString & "', [pet_ear_infect_inflammation] = '" & pjs.pet_ear_infect_inflammation.ToString & "', [pet_ear_smelly] = '" & pjs.pet_ear_smelly.ToString & "', [pet_ear_skin_redness] = '" & pjs.pet_ear_skin_redness.ToString & "', [pet_ear_wrinkle_skin] = '" & pjs.pet_ear_wrinkle_skin.ToString & "', " &
                    "[pet_ear_dandruff_flaking] = '" & pjs.pet_ear_dandruff_flaking.ToString & "', [pet_ear_normal] = '" & pjs.pet_ear_normal.ToString & "', [pet_paw_paw_licking_chewing] = '" & pjs.pet_paw_paw_licking_chewing.ToString & "', [pet_paw_paw_pad_redness] = '" & pjs.pet_paw_paw_pad_redness.ToString & "', [pet_paw_dandruff_flaking] = '" & pjs.pet_paw_dandruff_flaking.ToString & "', " &
                    "[pet_paw_swollen_paw] = '" & pjs.pet_paw_swollen_paw.ToString & "', [pet_paw_allergy] = '" & pjs.pet_paw_allergy.ToString & "', [pet_paw_normal] = '" & pjs.pet_paw_normal.ToString & "', [pet_oral_bad_breath] = '" & pjs.pet_oral_bad_breath.ToString & "', [pet_oral_tartar] = '" & pjs.pet_oral_tartar.ToString & "', " &
                    "[pet_oral_yellowish] = '" & pjs.pet_oral_yellowish.ToString & "', [pet_oral_normal] = '" & pjs.pet_oral_normal.ToString & "', [pet_overall_diarrhea] = '" & pjs.pet_overall_diarrhea.ToString & "'," &
                    "[pet_overall_abnormal_stool] = '" & pjs.pet_overall_abnormal_stool.ToString & "', [pet_overall_flea_tick] = '" & pjs.pet_overall_flea_tick.ToString & "', [pet_overall_wound] = '" & pjs.pet_overall_wound.ToString & "', [pet_overall_sarcoma] = '" & pjs.pet_overall_sarcoma.ToString & "'," &
                    "[pet_overall_joint_problem] = '" & pjs.pet_overall_joint_problem.ToString & "', [pet_overall_vomit] = '" & pjs.pet_overall_vomit.ToString & "', [pet_overall_normal] = '" & pjs.pet_overall_normal.ToString & "', [pet_remark] = '" & db.qualifySQL(pjs.pet_remark) & "', " &
                    "[pet_side_view_draw_L] = '" & db.qualifySQL(pjs.pet_side_view_draw_L) & "', [pet_side_view_draw_R] = '" & db.qualifySQL(pjs.pet_side_view_draw_R) & "', [pet_back_view_draw] = '" & db.qualifySQL(pjs.pet_back_view_draw) & "', [pet_front_view_draw] = '" & db.qualifySQL(pjs.pet_front_view_draw) & "', [pet_bottom_view] = '" & db.qualifySQL(pjs.pet_bottom_view) & "', " &
                    "[pet_photo1] = '" & db.qualifySQL(pjs.pet_photo1) & "', [pet_photo_remark1] = '" & db.qualifySQL(pjs.pet_photo_remark1) & "', [pet_photo2] = '" & db.qualifySQL(pjs.pet_photo2) & "', [pet_photo_remark2] = '" & db.qualifySQL(pjs.pet_photo_remark2) & "', [pet_photo3] = '" & db.qualifySQL(pjs.pet_photo3) & "', [pet_photo_remark3] = '" & db.qualifySQL(pjs.pet_photo_remark3) & "', [pet_photo4] = '" & db.qualifySQL(pjs.pet_photo4) & "', [pet_photo_remark4] = '" & db.qualifySQL(pjs.pet_photo_remark4) & "', [pet_photo5] = '" & db.qualifySQL(pjs.pet_photo5) & "', [pet_photo_remark5] = '" & db.qualifySQL(pjs.pet_photo_remark5) & "', [pet_photo6] = '" & db.qualifySQL(pjs.pet_photo6) & "', [pet_photo_remark6] = '" & db.qualifySQL(pjs.pet_photo_remark6) & "', " &
                    "[updated_date] = '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "', [updated_by] = '" & welsalix3x.currentAdminID & "', [offline] = '2' where pet_jobsheetuuid = '" & db.qualifySQL(pjs.pet_jobsheetuuid) & "';"
        '===========================================================================================
        '======================================
        qstring = tsql_mysql.t_my_insert(qstring)
        '======================================

        cmd.CommandText = qstring

        Try
            cmd.ExecuteNonQuery()
            rtn_res = 1
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        Return rtn_res
    End Function

    ''' <summary>
    ''' Flags the job sheet with offline '3' instead of removing it, which hides it from
    ''' getJobNumber, getJobSheetList and loadPetJobSheetByrefuuid. Returns 1 when the statement ran
    ''' without an exception, whether or not a row matched.
    ''' </summary>
    Function deleteJobSheet(ByVal pet_jobsheetuuid As String) As Integer
        Dim rtn_res As Integer = 0
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()

        Dim qstring As String = ""
        qstring = "update pet_jobsheet set offline = '3' where pet_jobsheetuuid = '" & db.qualifySQL(pet_jobsheetuuid) & "';"
        cmd.CommandText = qstring

        Try
            cmd.ExecuteNonQuery()
            rtn_res = 1
        Catch ex As Exception

        End Try

        cmd.Connection.Close()

        Return rtn_res
    End Function

    ''' <summary>
    ''' Returns the comname of the customer that owns the pet, or an empty string. The LEFT JOIN
    ''' with COALESCE gives '' for a pet with no matching customer. A missing pet row leaves the
    ''' initial empty string.
    ''' </summary>
    Function getCustomerNameFrompetuuid(ByVal petuuid As String) As String
        Dim rtn_txt As String = ""

        '===========================================================================================
        Dim ds As New DataTable
        Dim qstring As String = ""
        qstring = "select coalesce(comname, '') as comname from pet p left join customer c on c.customeruuid = p.customeruuid where p.petuuid = '" & db.qualifySQL(petuuid) & "';"
        '===========================================================================================
        Dim da As SqlClient.SqlDataAdapter = db.getAdp(qstring)
        da.Fill(ds)
        If ds.Rows.Count > 0 Then
            rtn_txt = ds.Rows(0)("comname").ToString
        End If

        Return rtn_txt
    End Function

    ''' <summary>
    ''' Returns the pet's name, or an empty string when the pet row is missing or its name is NULL.
    ''' </summary>
    Function getPetNameFrompetuuid(ByVal petuuid As String) As String
        Dim rtn_txt = ""

        Dim qstring As String = ""
        '===========================================================================================
        Dim ds As New DataTable
        qstring = "select coalesce([name], '') as petname from pet p where p.petuuid = '" & db.qualifySQL(petuuid) & "';"
        '======================================
        qstring = tsql_mysql.t_my_select(qstring)
        '======================================
        Dim da As SqlClient.SqlDataAdapter = db.getAdp(qstring)
        da.Fill(ds)
        If ds.Rows.Count > 0 Then
            rtn_txt = ds.Rows(0)("petname").ToString
        End If

        Return rtn_txt
    End Function

    ''' <summary>
    ''' Returns the current company's job sheets not flagged '3', highest number first. Each row
    ''' carries the pet name, the customer comname and the pos transno linked through refuuid.
    ''' Missing pet, customer or pos rows give '' through COALESCE. qwhere is inserted verbatim
    ''' after the offline test and before ORDER BY, so it must be empty or begin with a connective
    ''' such as " and ".
    ''' </summary>
    Function getJobSheetList(ByVal qwhere As String) As DataTable
        Dim ds As New DataTable

        Dim qstring As String = ""
        ' jobno is built in SQL by joining prefix and number as text. For example, prefix "A" and
        ' number "42" give "A42".
        Dim s_jobno As String = ""
        '================================
        s_jobno = " pjs.pet_jobsheet_prefix + pjs.pet_jobsheet_no "
        '================================
        qstring = "select " & s_jobno & " as jobno, coalesce([name], '') as petname, coalesce(c.comname, '') as comname, coalesce(p.transno, '') as transno, " &
                "pjs.pet_jobsheet_date, pjs.pet_jobsheetuuid, pjs.pet_remark, coalesce(p.posuuid, '') as posuuid, pjs.petuuid, coalesce(c.customeruuid, '') as customeruuid " &
                "from pet_jobsheet pjs left join pet on pet.petuuid = pjs.petuuid left join customer c on c.customeruuid = pet.customeruuid " &
                "left join pos p on p.posuuid = pjs.refuuid where pjs.companyid='" & welsalix3x.companyid & "' and (pjs.offline is null or pjs.offline != '3') " & qwhere & " order by convert(int, pjs.pet_jobsheet_no) desc;"
        '======================================
        qstring = tsql_mysql.t_my_select(qstring)
        '======================================

        Dim da As SqlClient.SqlDataAdapter = db.getAdp(qstring)
        da.Fill(ds)

        Return ds
    End Function

    ''' <summary>
    ''' Links an existing job sheet to refuuid, which getJobSheetList joins to pos.posuuid, and sets
    ''' offline to '2'. There is no exception handling, so a failed statement propagates to the
    ''' caller.
    ''' </summary>
    Sub savePetJobSheetrefuuid(ByVal pet_jobsheetuuid As String, ByVal refuuid As String)
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()

        Dim qstring As String = ""
        qstring = "update pet_jobsheet set refuuid = '" & db.qualifySQL(refuuid) & "', offline = '2' where pet_jobsheetuuid = '" & db.qualifySQL(pet_jobsheetuuid) & "';"
        cmd.CommandText = qstring

        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Finds the job sheet linked to refuuid within the current company and not flagged '3'.
    ''' Returns a two-element array of pet_jobsheetuuid and jobno, and both elements stay "" when
    ''' nothing matches. If several sheets share the reference, only the first row returned is used.
    ''' </summary>
    Function loadPetJobSheetByrefuuid(ByVal refuuid As String) As String()
        Dim rtn_txt() As String = {"", ""}

        Dim qstring As String = ""

        '======================================
        qstring = "select pjs.pet_jobsheet_prefix + pjs.pet_jobsheet_no as jobno, pjs.pet_jobsheetuuid from pet_jobsheet pjs where pjs.companyid='" & welsalix3x.companyid & "' and (pjs.offline is null or pjs.offline != '3') and refuuid = '" & db.qualifySQL(refuuid) & "';"

        Dim da As SqlClient.SqlDataAdapter = db.getAdp(qstring)
        Dim ds As New DataTable
        da.Fill(ds)
        If ds.Rows.Count > 0 Then
            ' ReDim without Preserve replaces the array with a fresh two-element one, upper bound
            ' 1, before both slots are filled. Index 0 holds the uuid and index 1 the job number,
            ' the reverse of the SELECT column order.
            ReDim rtn_txt(1)
            rtn_txt(0) = ds.Rows(0)("pet_jobsheetuuid").ToString
            rtn_txt(1) = ds.Rows(0)("jobno").ToString
        End If

        Return rtn_txt
    End Function

End Class
