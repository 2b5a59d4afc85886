''' <summary>
''' Reads and writes vehicle rows, the vehicle_doc rows that link a vehicle to a transaction uuid,
''' and the pos rows reached through those links. It also fills WinForms and DevExpress pickers from
''' the vehicle table. Each method gets its own command or adapter from getCmd or getAdp and opens
''' and closes its own connection. Calls share no state beyond the company and admin values read
''' from WELSALIX3x. No statement here deletes a row: offline is set to '1' on insert, '2' on update
''' and '3' to retire, and several lookups skip rows marked '3'. saveVehicleDoc creates the
''' vehicle-to-transaction link, and showPos and getPosviavehicledoc follow that link back to pos
''' rows.
''' </summary>
Public Class clsVehicle
    ''' <summary>
    ''' In-memory copy of one vehicle row that save and update write from and getVehicle fills;
    ''' getVehicle never sets create_date or created_byuuid, so those stay at their defaults after a
    ''' load.
    ''' </summary>
    Public Structure vehicle
        Dim vhcuuid As String
        Dim customeruuid As String
        Dim regno As String
        Dim created_byuuid As String
        Dim model As String
        Dim maker As String
        ''' <summary>
        ''' Unsigned, so the CUInt in getVehicle throws if the table holds a negative mileage.
        ''' </summary>
        Dim mileage As UInt32
        Dim color As String
        Dim vin As String
        Dim engine_no As String
        Dim chassis_no As String
        ''' <summary>
        ''' getVehicle reads this through a text column that falls back to 1900-01-01, so a missing
        ''' expiry comes back as that date rather than failing.
        ''' </summary>
        Dim road_tax_expiry As Date
        Dim remark As String
        Dim buyingprice As Double
        Dim sellingprice As Double
        Dim create_date As Date 'Datetime.now
        Dim photo1 As String
        Dim photo2 As String
        Dim photo3 As String
        Dim photo4 As String
        Dim photo5 As String
        Dim photo6 As String
        Dim photo7 As String
        Dim photo8 As String
        Dim photo9 As String
        Dim photo10 As String
    End Structure
    ''' <summary>
    ''' Shape of a vehicle_doc row, which ties a vehicle (vhcuuid) to a transaction through refuuid,
    ''' as written by saveVehicleDoc.
    ''' </summary>
    Public Structure vehicle_doc
        Dim vehicle_doc_id As Integer
        Dim vehicle__docuuid As String
        Dim vhcuuid As String
        Dim companyid As Integer
        Dim mileage As Integer
        Dim refuuid As String
        Dim refuuid1 As String
        Dim created_date As Date
    End Structure
    ''' <summary>
    ''' Header fields of a pos row; getPosviavehicledoc fills most of them from the table, while
    ''' showPos fills only the listing fields plus amount, which comes from pos_payment.
    ''' </summary>
    Public Structure POS
        Dim posid As Integer
        Dim posuuid As String 'RefUUID
        Dim companyid As Integer 'CompanyID
        Dim branchuuid As String 'BranchUUID; Changed from Integer to String
        Dim transno As String 'TransNo
        Dim personid As Integer 'Salesperson ID, only 1 salesperson per POS
        Dim customerid As Integer
        Dim custname As String
        Dim custcontact As String
        Dim currency As String
        Dim datecreation As Date 'Datecreation
        Dim insertby As Integer 'Salesper,AdminCtrl
        Dim transdate As Date 'TransDate
        Dim void As Integer 'Void
        Dim offline As Integer
        Dim customeruuid As String
        Dim tableno As Integer
        Dim duedate As Date
        Dim warrantydate As Date
        Dim servicedate As Date
        Dim status As String
        Dim voiddate As Date
        Dim refund As Integer
        Dim updatedate As Date
        Dim adminuuid As String
        Dim personuuid As String
        Dim installment As Integer
        Dim installment_remind_fre As Integer
        Dim installment_next_reminder As Date
        Dim pickup_donedate As Date
        Dim warranty_donedate As Date
        Dim service_donedate As Date
        Dim alert1 As Date
        Dim alert2 As Date
        Dim alert3 As Date
        Dim pos_headeruuid As String
        Dim amount As Double
    End Structure
    ''' <summary>
    ''' Binds a text parameter and turns Nothing into an empty string, so the statement always has a
    ''' value for it; for example, a vehicle with no photo3 stores '' in photo3.
    ''' </summary>
    Private Shared Sub addParam(cmd As SqlClient.SqlCommand, name As String, value As String)
        cmd.Parameters.AddWithValue(name, If(value, ""))
    End Sub
    ''' <summary>
    ''' Inserts a new vehicle and returns its new uuid, which callers need in order to link
    ''' documents or reload the row with getVehicle. Text fields go through parameters, while
    ''' numbers, dates and the session values are written into the SQL text.
    ''' </summary>
    Public Function save(v As vehicle) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim vhcuuid As String
        cmd.Connection.Open()
        Dim t As String = ""
        ' Expiry years before 2010 are stored as 1900-01-01 midnight, so an unset Date (year 1)
        ' lands on that placeholder. A year of 2010 or later keeps its day, with the time cut to
        ' 00:00:00.
        If v.road_tax_expiry.Year < 2010 Then
            t = "1900-01-01 00:00:00"
        Else
            t = v.road_tax_expiry.ToString("yyyy-MM-dd 00:00:00")
        End If
        ' The key is generated on the client and returned as the result, so the caller needs no
        ' read-back query to learn it.
        vhcuuid = System.Guid.NewGuid.ToString()
        ' offline is '1' on insert, '2' on every update in this class and '3' for a retired row.
        ' create_date comes from the local clock, and v.create_date is not read. created_byuuid
        ' and companyid come from WELSALIX3x, not from v.
        cmd.CommandText = "insert into vehicle(vhcuuid, customeruuid, regno, created_byuuid, model, maker, mileage, color, remark, buyingprice, sellingprice, create_date, photo1, photo2, photo3, photo4, photo5, photo6, photo7, photo8, photo9, photo10, companyid, vin, engine_no, road_tax_expiry, chassis_no, offline ) values('" & vhcuuid & "', @customeruuid, @regno, '" & WELSALIX3x.currentAdminUUID & "', @model, @maker, '" & v.mileage & "', @color, @remark, '" & v.buyingprice & "', '" & v.sellingprice & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @photo1, @photo2, @photo3, @photo4, @photo5, @photo6, @photo7, @photo8, @photo9, @photo10, '" & WELSALIX3x.companyid & "', @vin, @engine_no, '" & t & "',@chassis_no, '1')"
        addParam(cmd, "@customeruuid", v.customeruuid)
        addParam(cmd, "@regno", v.regno)
        addParam(cmd, "@model", v.model)
        addParam(cmd, "@maker", v.maker)
        addParam(cmd, "@color", v.color)
        addParam(cmd, "@remark", v.remark)
        addParam(cmd, "@photo1", v.photo1)
        addParam(cmd, "@photo2", v.photo2)
        addParam(cmd, "@photo3", v.photo3)
        addParam(cmd, "@photo4", v.photo4)
        addParam(cmd, "@photo5", v.photo5)
        addParam(cmd, "@photo6", v.photo6)
        addParam(cmd, "@photo7", v.photo7)
        addParam(cmd, "@photo8", v.photo8)
        addParam(cmd, "@photo9", v.photo9)
        addParam(cmd, "@photo10", v.photo10)
        addParam(cmd, "@vin", v.vin)
        addParam(cmd, "@engine_no", v.engine_no)
        addParam(cmd, "@chassis_no", v.chassis_no)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return vhcuuid
    End Function
    ''' <summary>
    ''' Overwrites the editable columns of the row whose vhcuuid equals the vehicleuuid argument and
    ''' marks it offline '2'; the WHERE key comes from the argument, not from v.
    ''' </summary>
    Public Function update(vehicleuuid As String, v As vehicle, havePhoto As Boolean) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim t As String = ""
        ' Photo columns enter the SET list only when havePhoto is True. With False, the stored
        ' photo values stay as they are and the ten photo parameters are never added.
        If (havePhoto) Then
            t = "photo1 = @photo1, photo2 = @photo2, photo3 = @photo3, photo4 = @photo4, photo5 = @photo5, photo6 = @photo6, photo7 = @photo7, photo8 = @photo8, photo9 = @photo9, photo10 = @photo10, "
            addParam(cmd, "@photo1", v.photo1)
            addParam(cmd, "@photo2", v.photo2)
            addParam(cmd, "@photo3", v.photo3)
            addParam(cmd, "@photo4", v.photo4)
            addParam(cmd, "@photo5", v.photo5)
            addParam(cmd, "@photo6", v.photo6)
            addParam(cmd, "@photo7", v.photo7)
            addParam(cmd, "@photo8", v.photo8)
            addParam(cmd, "@photo9", v.photo9)
            addParam(cmd, "@photo10", v.photo10)
        End If
        ' Unlike save, this does not compare the expiry year with 2010, so whatever date v carries
        ' is written with its time zeroed. The photo fragment t ends in a comma, which lets it sit
        ' directly before offline.
        Dim str As String = "update vehicle set customeruuid = @customeruuid, regno = @regno, model = @model, maker = @maker, mileage = '" & v.mileage & "', color = @color, vin = @vin, engine_no = @engine_no, chassis_no = @chassis_no, road_tax_expiry = '" & v.road_tax_expiry.ToString("yyyy-MM-dd 00:00:00") & "', remark = @remark, buyingprice = '" & v.buyingprice & "', sellingprice = '" & v.sellingprice & "', " & t & "offline = '2' where vhcuuid = @vehicleuuid;"

        cmd.CommandText = str
        addParam(cmd, "@customeruuid", v.customeruuid)
        addParam(cmd, "@regno", v.regno)
        addParam(cmd, "@model", v.model)
        addParam(cmd, "@maker", v.maker)
        addParam(cmd, "@color", v.color)
        addParam(cmd, "@vin", v.vin)
        addParam(cmd, "@engine_no", v.engine_no)
        addParam(cmd, "@chassis_no", v.chassis_no)
        addParam(cmd, "@remark", v.remark)
        addParam(cmd, "@vehicleuuid", vehicleuuid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return v.vhcuuid
    End Function
    ''' <summary>
    ''' Updates only owner, registration, model, maker and color, and still marks the row offline
    ''' '2'; mileage, prices, identifiers, expiry and photos keep their stored values.
    ''' </summary>
    Public Function updatePartial(vehicleuuid As String, v As vehicle) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "update vehicle set customeruuid = @customeruuid, regno = @regno, model = @model, maker = @maker, color = @color, offline = '2' where vhcuuid = @vehicleuuid;"
        addParam(cmd, "@customeruuid", v.customeruuid)
        addParam(cmd, "@regno", v.regno)
        addParam(cmd, "@model", v.model)
        addParam(cmd, "@maker", v.maker)
        addParam(cmd, "@color", v.color)
        addParam(cmd, "@vehicleuuid", vehicleuuid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return v.vhcuuid
    End Function
    ''' <summary>
    ''' Loads one vehicle by uuid, passing the SQL through tsql_mysql.t_my_select first. If no row
    ''' matches, the result is all defaults with vhcuuid Nothing, which is how a caller can tell a
    ''' miss from a hit.
    ''' </summary>
    Public Function getVehicle(vehicleuuid As String) As vehicle
        Dim d As New vehicle
        ' The expiry is converted to text and coalesced to '1900-01-01' so CDate still gets a
        ' value when it is NULL. The other columns are converted directly, so a NULL in any of
        ' them makes its conversion throw.
        Dim sql As String = "select *, coalesce(convert(nvarchar(50), road_tax_expiry, 20), '1900-01-01') as road_tax_expiry_str from vehicle where vhcuuid = @vehicleuuid;"
        sql = tsql_mysql.t_my_select(sql)
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        addParam(adp.SelectCommand, "@vehicleuuid", vehicleuuid)
        adp.Fill(dt)
        If dt.Rows.Count > 0 Then
            ' Only the first row is used, and the key is copied from the argument rather than from
            ' the table.
            d.vhcuuid = vehicleuuid
            d.customeruuid = CStr(dt(0).Item("customeruuid"))
            d.regno = CStr(dt(0).Item("regno"))
            d.model = CStr(dt(0).Item("model"))
            d.maker = CStr(dt(0).Item("maker"))
            d.mileage = CUInt(dt(0).Item("mileage"))
            d.color = CStr(dt(0).Item("color"))
            d.vin = CStr(dt(0).Item("vin"))
            d.engine_no = CStr(dt(0).Item("engine_no"))
            d.road_tax_expiry = CDate(dt(0).Item("road_tax_expiry_str"))
            d.remark = CStr(dt(0).Item("remark"))
            d.buyingprice = CDbl(dt(0).Item("buyingprice"))
            d.sellingprice = CDbl(dt(0).Item("sellingprice"))
            d.chassis_no = CStr(dt(0).Item("chassis_no"))
            d.photo1 = CStr(dt(0).Item("photo1"))
            d.photo2 = CStr(dt(0).Item("photo2"))
            d.photo3 = CStr(dt(0).Item("photo3"))
            d.photo4 = CStr(dt(0).Item("photo4"))
            d.photo5 = CStr(dt(0).Item("photo5"))
            d.photo6 = CStr(dt(0).Item("photo6"))
            d.photo7 = CStr(dt(0).Item("photo7"))
            d.photo8 = CStr(dt(0).Item("photo8"))
            d.photo9 = CStr(dt(0).Item("photo9"))
            d.photo10 = CStr(dt(0).Item("photo10"))
        End If

        Return d
    End Function
    Public Function deleteVehicle(vehicleuuid As String) As Integer
        Dim result As Integer = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select count(vhcuuid) from vehicle_doc where vhcuuid = @vehicleuuid;"
        addParam(cmd, "@vehicleuuid", vehicleuuid)
        Dim cnt As Integer = 0
        Try
            cnt = CInt(cmd.ExecuteScalar())
        Catch ex As Exception

        End Try
        If cnt = 0 Then
            cmd.CommandText = "update vehicle set offline = '3' where vhcuuid = @vehicleuuid;"
            Try
                cmd.ExecuteNonQuery()
                result = 1
            Catch ex As Exception

            End Try
        End If
        cmd.Connection.Close()
        Return result
    End Function
    ''' <summary>
    ''' The argument is compared with v.vhcuuid, so callers pass a vehicle uuid and get a pos row
    ''' linked to it through vehicle_doc.refuuid. Each Read overwrites ret, so with several matches
    ''' the last row returned wins, and with none ret stays all defaults; offline and amount are
    ''' never filled.
    ''' </summary>
    Public Function getPosviavehicledoc(ByVal posuuid As String) As POS
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim dr As SqlClient.SqlDataReader
        Dim ret As POS
        cmd.Connection.Open()
        ret = New POS
        cmd.CommandText = "select p.* from pos p left join vehicle_doc d On p.posuuid=d.refuuid left join vehicle v On d.vhcuuid=v.vhcuuid where v.vhcuuid=@posuuid"
        addParam(cmd, "@posuuid", posuuid)
        dr = cmd.ExecuteReader
        While dr.Read = True
            ' Every value goes through ToString before CInt or CDate, so a NULL column becomes an
            ' empty string and its conversion throws; each listed pos column must therefore be
            ' set.
            ret.posid = CInt(dr("posid").ToString)
            ret.posuuid = dr("posuuid").ToString
            ret.companyid = CInt(dr("companyid").ToString)
            ret.branchuuid = dr("branchuuid").ToString
            ret.transno = dr("transno").ToString
            ret.tableno = CInt(dr("tableno").ToString) '[int]
            ret.personid = CInt(dr("personid").ToString)
            ret.customerid = CInt(dr("customerid").ToString)
            ret.customeruuid = dr("customeruuid").ToString
            ret.custname = dr("custname").ToString
            ret.custcontact = dr("custcontact").ToString
            ret.currency = dr("currency").ToString
            ret.datecreation = CDate(dr("datecreation").ToString)
            ret.insertby = CInt(dr("insertby").ToString)
            ret.transdate = CDate(dr("transdate").ToString)
            ret.void = CInt(dr("void").ToString)
            ret.duedate = CDate(dr("duedate").ToString) '[datetime]
            ret.status = dr("status").ToString '[nvarchar](150)
            ret.pickup_donedate = CDate(dr("pickup_donedate").ToString) '[datetime]
            ret.warrantydate = CDate(dr("warrantydate").ToString) '[datetime]
            ret.warranty_donedate = CDate(dr("warranty_donedate").ToString) '[datetime]
            ret.servicedate = CDate(dr("servicedate").ToString) '[datetime]
            ret.service_donedate = CDate(dr("service_donedate").ToString) '[datetime]
            ret.voiddate = CDate(dr("voiddate").ToString) '[datetime]
            ret.alert1 = CDate(dr("alert1").ToString) '[datetime]
            ret.alert2 = CDate(dr("alert2").ToString) '[datetime]
            ret.alert3 = CDate(dr("alert3").ToString) '[datetime]
            ret.refund = CInt(dr("refund").ToString) '[int]
            ret.updatedate = CDate(dr("updatedate").ToString)
            ret.adminuuid = dr("adminuuid").ToString
            ret.personuuid = dr("personuuid").ToString
            ret.installment = CInt(dr("installment").ToString)
            ret.installment_remind_fre = CInt(dr("installment_remind_fre").ToString)
            ret.installment_next_reminder = CDate(dr("installment_next_reminder").ToString)
            ret.pos_headeruuid = dr("pos_headeruuid").ToString
        End While
        dr.Close()
        cmd.Connection.Close()
        Return ret
    End Function
    ''' <summary>
    ''' Distinct colors via GROUP BY across the whole vehicle table; there is no company or offline
    ''' filter, so retired rows and other companies' rows contribute too.
    ''' </summary>
    Public Function populateVehicleColordt() As DataTable
        Dim dt As New DataTable()
        Dim sql As String = "select color from vehicle group by color;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)
        Return dt
    End Function
    ''' <summary>
    ''' Binds the distinct colors by name for both text and value, then clears the selection so the
    ''' box starts empty instead of on the first color.
    ''' </summary>
    Public Sub populateVehicleColorCbo(ByRef cboColor As ComboBox)
        Dim dt As New DataTable()
        dt = populateVehicleColordt()
        cboColor.DataSource = dt
        cboColor.DisplayMember = "color"
        cboColor.ValueMember = "color"
        cboColor.SelectedIndex = -1
    End Sub
    ''' <summary>
    ''' Distinct makers over the whole table, with the same lack of filtering as the color list.
    ''' </summary>
    Public Function populateVehicleMakerdt() As DataTable
        Dim dt As New DataTable()
        Dim sql As String = "select maker from vehicle group by maker;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)
        Return dt
    End Function
    ''' <summary>
    ''' Same binding pattern as the color box, keyed on maker.
    ''' </summary>
    Public Sub populateVehicleMakerCbo(ByRef cboMaker As ComboBox)
        Dim dt As New DataTable()
        dt = populateVehicleMakerdt()
        cboMaker.DataSource = dt
        cboMaker.DisplayMember = "maker"
        cboMaker.ValueMember = "maker"
        cboMaker.SelectedIndex = -1
    End Sub
    ''' <summary>
    ''' Distinct models over the whole table, with no company or offline filter.
    ''' </summary>
    Public Function populateVehicleModeldt() As DataTable
        Dim dt As New DataTable()
        Dim sql As String = "select model from vehicle group by model;"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)
        Return dt
    End Function
    ''' <summary>
    ''' Same binding pattern as the color box, keyed on model.
    ''' </summary>
    Public Sub populateVehicleModelCbo(ByRef cboModel As ComboBox)
        Dim dt As New DataTable()
        dt = populateVehicleModeldt()
        cboModel.DataSource = dt
        cboModel.DisplayMember = "model"
        cboModel.ValueMember = "model"
        cboModel.SelectedIndex = -1
    End Sub
    ''' <summary>
    ''' Returns the uuid of the session company's live vehicle with this registration. An empty
    ''' string comes back when regNo is empty, when nothing matches, or when more than one live row
    ''' shares the number, so callers cannot tell these cases apart.
    ''' </summary>
    Public Function getVehicleuuidFromRegNo(regNo As String) As String
        Dim result As String = ""
        If (regNo <> "") Then
            Dim dt As DataTable
            ' A NULL offline counts as live, so rows without the flag are still found.
            Dim sql As String = "select vhcuuid from vehicle where companyid = '" & WELSALIX3x.companyid & "' and regno = @regno and (offline <> '3' or offline is null);"
            dt = New DataTable
            Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
            addParam(adp.SelectCommand, "@regno", regNo)
            adp.Fill(dt)
            If dt.Rows.Count = 1 Then
                result = CStr(dt(0).Item("vhcuuid"))
            End If
        End If

        Return result
    End Function
    ''' <summary>
    ''' Finds the registration of the vehicle linked to a transaction uuid through
    ''' vehicle_doc.refuuid. The retired check applies to the link row, not the vehicle. Returns ''
    ''' for an empty argument, no link, or more than one link.
    ''' </summary>
    Public Function getVehiclenoViaposuuid(posuuid As String) As String
        Dim result As String = ""
        If (posuuid <> "") Then
            Dim dt As DataTable
            Dim sql As String = "select regno from vehicle v, vehicle_doc vd where v.vhcuuid = vd.vhcuuid and v.companyid = '" & WELSALIX3x.companyid & "' and vd.refuuid = @posuuid and (vd.offline <> '3' or vd.offline is null);"
            dt = New DataTable
            Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
            addParam(adp.SelectCommand, "@posuuid", posuuid)
            adp.Fill(dt)
            If dt.Rows.Count = 1 Then
                result = CStr(dt(0).Item("regno"))
            End If
        End If

        Return result
    End Function
    ''' <summary>
    ''' True when no non-retired vehicle has this registration; unlike getVehicleuuidFromRegNo, the
    ''' count spans every company.
    ''' </summary>
    Public Function checkVehicleRegNoUnique(regNo As String) As Boolean
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim str As String = "select count(vhcuuid) from vehicle where regno = @regno and (offline != '3' or offline is null);"
        cmd.CommandText = str
        addParam(cmd, "@regno", regNo)
        Dim totalrow As Integer = 0
        Try
            totalrow = CInt(cmd.ExecuteScalar())
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        If totalrow > 0 Then
            Return False
        End If
        Return True

    End Function
    Public Property vehicleImg1() As Image
        Get
            Dim img As Image = Nothing
            Return img
        End Get
        Set(ByVal value As Image)

        End Set
    End Property
    ''' <summary>
    ''' Fills a DevExpress lookup with the 'Vehicle List' table from clsReportDB. The editor shows
    ''' regno, stores vhcuuid, filters the popup by prefix as the user types, and accepts typed text
    ''' as a new value. The grid view is then cut down to a fixed set of captioned columns.
    ''' </summary>
    Public Sub loadVehicleDropDown(ByRef gridLookupCtrl As DevExpress.XtraEditors.GridLookUpEdit, ByRef gridViewLookupCtrl As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim r As New clsReportDB
        Dim dt As DataTable = CType(r.getReportDataSource("Vehicle List", "", "", Nothing, ""), DataTable)
        With gridLookupCtrl
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "regno"
            .Properties.ValueMember = "vhcuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.StartsWith
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            ' Reset so no vehicle is preselected after a reload.
            .EditValue = Nothing
        End With
        gridViewLookupCtrl.RefreshData()
        gridViewLookupCtrl.OptionsView.ShowAutoFilterRow = True
        gridViewLookupCtrl.OptionsView.RowAutoHeight = True

        ' Every column is hidden and removed from the customization form, then only the field
        ' names listed below are shown again with captions. A listed field the table lacks simply
        ' has no column to match.
        For Each column As DevExpress.XtraGrid.Columns.GridColumn In gridViewLookupCtrl.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False
            Select Case column.FieldName
                Case "comname"
                    column.Caption = "Customer"
                    column.Visible = True
                Case "regno"
                    column.Caption = "Reg No"
                    column.Visible = True
                Case "model"
                    column.Caption = "Model"
                    column.Visible = True
                Case "color"
                    column.Visible = True
                    column.Caption = "Color"
                Case "qty"
                    column.Visible = True
                    column.Caption = "Reg No"
                Case "road_tax_expiry"
                    column.Visible = True
                    column.Caption = "Road Tax Expiry"
                    ' This display format drops the time part of the date.
                    column.DisplayFormat.FormatString = "yyyy-MM-dd"
                Case "next_serv_date"
                    column.Visible = True
                    column.Caption = "Next Serv Date"
                    column.DisplayFormat.FormatString = "yyyy-MM-dd"
            End Select
        Next column
    End Sub
    ''' <summary>
    ''' Upserts the vehicle_doc row keyed by refuuid, which links a transaction to a vehicle along
    ''' with mileage and next-service data, then copies a positive mileage onto the vehicle row.
    ''' Calling it again with the same refuuid updates that row rather than adding a second one.
    ''' </summary>
    Public Sub saveVehicleDoc(ByVal refuuid As String, ByVal vhcuuid As String, ByVal customeruuid As String, ByVal mileage As Integer, ByVal next_serv_date As Date, ByVal next_serv_remark As String, ByVal next_serv_mileage As Integer)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim str As String = "select count(refuuid) from vehicle_doc where refuuid = @refuuid;"
        cmd.CommandText = str
        addParam(cmd, "@refuuid", refuuid)
        ' The count query does not use @vhcuuid or @next_serv_remark. They are attached now
        ' because the same command and parameter set later run the insert or update and the
        ' vehicle mileage update.
        addParam(cmd, "@vhcuuid", vhcuuid)
        addParam(cmd, "@next_serv_remark", next_serv_remark)
        Dim cnt As Integer = 0
        Try
            cnt = CInt(cmd.ExecuteScalar())
        Catch ex As Exception

        End Try
        Dim nextServiceDate As Date = Nothing
        ' #12:00:00 AM# is Date's default value, so a caller that leaves next_serv_date unset gets
        ' the current time stored as the next service date.
        If next_serv_date = #12:00:00 AM# Then
            nextServiceDate = CDate(Date.Now)
        Else
            nextServiceDate = next_serv_date
        End If
        If cnt > 0 Then
            str = "update vehicle_doc set vhcuuid = @vhcuuid, mileage = '" + mileage.ToString + "', next_serv_date = '" & nextServiceDate.ToString("yyyy-MM-dd HH:mm:ss") & "', next_serv_remark = @next_serv_remark, next_serv_mileage = '" & next_serv_mileage.ToString & "', offline = '2' where refuuid = @refuuid;"
        Else
            Dim vhdocuID As String = System.Guid.NewGuid.ToString()
            ' A new link gets a uuid generated on the client, the session company, an empty
            ' refuuid1 and offline '1'.
            str = "insert into vehicle_doc(vehicle__docuuid, vhcuuid, companyid, refuuid, refuuid1, created_date, mileage,next_serv_date,next_serv_remark, next_serv_mileage, offline) values('" + vhdocuID + "', @vhcuuid, '" + WELSALIX3x.companyid + "', @refuuid, '', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" + mileage.ToString + "','" + nextServiceDate.ToString("yyyy-MM-dd HH:mm:ss") + "',@next_serv_remark, '" & next_serv_mileage.ToString & "', '1');"
        End If
        cmd.CommandText = str
        cmd.ExecuteNonQuery()
        ' Zero or negative mileage leaves the vehicle's stored mileage alone; a mileage of 45000,
        ' by contrast, overwrites it and marks the vehicle offline '2'.
        If mileage > 0 Then
            cmd.CommandText = "update vehicle set mileage = '" & mileage & "', offline = '2' where vhcuuid = @vhcuuid;"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Lists the transactions linked to a vehicle as a DataTable with every column held as text,
    ''' plus a remark column built from payment history. The join to pos_payment yields one row per
    ''' matching payment row, so a transaction with several payment rows appears several times, each
    ''' time with that row's amount.
    ''' </summary>
    Public Function showPos(ByVal vhcuuid As String) As DataTable
        Dim sql As String
        Dim count As Integer
        Dim dt As DataTable
        Dim drow As String()
        Dim tmppos As POS = New POS
        Dim tmpvh As vehicle = New vehicle
        Dim vhClass As New clsVehicle
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim dr As SqlClient.SqlDataReader
        ' A second command with its own connection runs the remarks query while the reader on cmd
        ' is still open over the main result.
        Dim cmd1 As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd1.Connection.Open()
        sql = ""
        ' The coalesce defaults keep the CStr, CDate and CInt conversions below working on NULLs.
        ' The p.posuuid IS NOT NULL condition drops vehicle_doc rows with no matching pos, so the
        ' pos join behaves like an inner join.
        sql = "select coalesce(p.posuuid, '') as posuuid, coalesce(branchuuid, '') as branchuuid, coalesce(p.transno, '') as transno, coalesce(p.transdate, '1900-01-01 00:00:00') as transdate, coalesce(custname, '') as custname, coalesce(custcontact, '') as custcontact, coalesce([status], '') as status, coalesce(installment, 0) as installment, coalesce(pp.amount, 0) as amount from vehicle v Left JOIN vehicle_doc d On v.vhcuuid=d.vhcuuid Left JOIN pos p On d.refuuid=p.posuuid left join pos_payment pp on pp.posuuid = p.posuuid where v.vhcuuid = @vhcuuid and (p.offline <> '3' or p.offline is null) and p.posuuid is not null;"
        sql = tsql_mysql.t_my_select(sql)
        dt = New DataTable
        ' Columns are added without a type, so each is a String column; dates are formatted and
        ' numbers converted to text before a row is added.
        dt.Columns.Add("posuuid")
        dt.Columns.Add("branchuuid")
        dt.Columns.Add("transno")
        dt.Columns.Add("transdate")
        dt.Columns.Add("custname")
        dt.Columns.Add("custcontact")
        dt.Columns.Add("status")
        dt.Columns.Add("installment")
        dt.Columns.Add("amount")
        dt.Columns.Add("remark")
        cmd.CommandText = sql
        addParam(cmd, "@vhcuuid", vhcuuid)
        dr = cmd.ExecuteReader()
        count = 1
        While dr.Read()
            tmppos.posuuid = CStr(dr("posuuid"))
            tmppos.branchuuid = CStr(dr("branchuuid"))
            tmppos.transno = CStr(dr("transno"))
            tmppos.custname = CStr(dr("custname"))
            tmppos.custcontact = CStr(dr("custcontact"))
            tmppos.transdate = CDate(dr("transdate"))
            tmppos.status = CStr(dr("status"))
            tmppos.installment = CInt(dr("installment"))
            ''amount
            tmppos.amount = Val(dr.Item("amount").ToString)
            ' Collects this transaction's payment-history remarks for the session company.
            ' Non-empty remarks are joined with single spaces, so remarks 'deposit', '' and
            ' 'balance' give 'deposit balance'.
            cmd1.CommandText = "Select remark from pos_payment_hist Where posuuid ='" & tmppos.posuuid & "' and companyid=" & WELSALIX3x.companyid
            Dim dr2 As SqlClient.SqlDataReader = cmd1.ExecuteReader
            Dim m_payR As String = ""
            Dim m_pay As String
            While dr2.Read
                m_pay = dr2("remark").ToString

                If Not m_pay = "" Then
                    If m_payR = "" Then
                        m_payR = m_pay
                    Else
                        m_payR = m_payR & " " & m_pay
                    End If
                End If

            End While
            dr2.Close()

            ' The order matches the columns added above, with the joined remarks going into
            ' remark.
            drow = {tmppos.posuuid, tmppos.branchuuid, tmppos.transno, tmppos.transdate.ToString("yyyy-MM-dd HH:mm:ss"), tmppos.custname, tmppos.custcontact, tmppos.status, CStr(tmppos.installment), CStr(tmppos.amount), m_payR}
            dt.Rows.Add(drow)
            count = count + 1
        End While
        dr.Close()
        cmd.Connection.Close()
        cmd1.Connection.Close()
        Return dt
    End Function
End Class
