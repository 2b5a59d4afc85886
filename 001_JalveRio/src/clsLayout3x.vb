' Keeps the point-of-sale floor layout (cashier, table and door items) in the pos_layout table for
' the current branch and reports it as delimited strings, with records joined by "~~" and fields
' joined by "(^v^)". Creating an instance with an existing layout file first moves that file's
' layout into the database and renames the file. listTableCoord joins each layout row with two
' dictionaries built up front, one for unpaid or occupied receipts and one for currently active
' reservations, so it does no per-table queries. The share-table methods copy a table row with
' parent_layout pointing at the source row, then reactivate it or scrap it by that link. Each
' method opens and closes its own command connection from getCmd.
Imports System.Windows.Forms
Imports System.IO

Public Class clsLayout3x
    ''' <summary>
    ''' Path of the legacy layout text file. writeLoc and readLoc use it only when the file already
    ''' exists.
    ''' </summary>
    Private fileLoc As String

    ''' <summary>
    ''' When the file exists, its content is migrated into pos_layout and the file is renamed to
    ''' layout.txt.bck in the same folder. Later instances then find no file and skip the migration.
    ''' RenameFile throws if a file with that name is already there.
    ''' </summary>
    Public Sub New(ByVal loc As String)
        fileLoc = loc

        If (File.Exists(fileLoc)) Then
            Dim strContent As String = readLoc()

            migrate_layout_into_database(strContent)
            My.Computer.FileSystem.RenameFile(fileLoc, "layout.txt.bck")

        End If
    End Sub

    ''' <summary>
    ''' Overwrites the whole file with strContent, but only when the file already exists, so it
    ''' never creates one. Write errors are swallowed, so the caller gets no signal of failure.
    ''' </summary>
    Sub writeLoc(ByVal strContent As String)
        If (File.Exists(fileLoc)) Then
            Dim objWriter As System.IO.StreamWriter
            Dim strReview As String = ""

            Try
                objWriter = New System.IO.StreamWriter(fileLoc)

                objWriter.Write(strContent)
                objWriter.Close()

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string when the file is missing or cannot be read.
    ''' </summary>
    Function readLoc() As String
        Dim keepcontent As String = ""

        If (File.Exists(fileLoc)) Then
            Try
                Dim sr As New StreamReader(fileLoc)
                While Not sr.EndOfStream
                    ' Each ReadLine overwrites keepcontent, so only the file's last line is
                    ' returned. For a file with lines "a" and "b" the result is "b". The migration
                    ' therefore expects the whole layout on one line.
                    keepcontent = sr.ReadLine
                End While
                sr.Close()
            Catch ex As Exception

            End Try
        End If

        Return keepcontent
    End Function

    ''' <summary>
    ''' Lists the branch's non-scrapped layout rows as "id(^v^)name" records joined by "~~". For
    ''' example, rows 3 "A1" and 4 "B" give "3(^v^)A1~~4(^v^)B". An empty string means no rows. Only
    ''' the id and name reach the result.
    ''' </summary>
    Function listTable() As String

        Dim str As String = ""

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim pos_layout_type As String
        Dim pos_layout_flip As Integer
        Dim pos_layout_mirror As Integer
        Dim pos_layout_x As Integer
        Dim pos_layout_y As Integer
        Dim pos_layout_id As Integer
        Dim pos_layout_name As String
        Dim pos_layout_uuid As String
        Dim strSQL As String

        cmd.Connection.Open()
        strSQL = "select pos_layout_uuid, pos_layout_id, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name from pos_layout where pos_layout_scrapped = '0' and branchuuid = @branchuuid;"
        cmd.CommandText = strSQL
        ' A missing branch UUID is sent as an empty string, which only matches rows stored with an
        ' empty branchuuid.
        cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))

        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()

        While (reader.Read())

            pos_layout_type = reader.Item("pos_layout_type")
            pos_layout_flip = Val(reader.Item("pos_layout_flip"))
            pos_layout_mirror = Val(reader.Item("pos_layout_mirror"))
            pos_layout_x = Val(reader.Item("pos_layout_x"))
            pos_layout_y = Val(reader.Item("pos_layout_y"))
            pos_layout_id = Val(reader.Item("pos_layout_id"))
            pos_layout_name = reader.Item("pos_layout_name").ToString
            pos_layout_uuid = reader.Item("pos_layout_uuid").ToString

            ' The separator is added only between records, so the string never starts or ends with
            ' "~~".
            If (str = "") Then
                str = pos_layout_id & "(^v^)" & pos_layout_name
            Else
                str = str & "~~" & pos_layout_id & "(^v^)" & pos_layout_name
            End If

        End While

        reader.Close()
        cmd.Connection.Close()

        Return str
    End Function

    ''' <summary>
    ''' Builds one twelve-field record per non-scrapped layout row of the branch, in the order type,
    ''' id, name, flip, x, y, status, posuuid, floor, transno, transdate, rotate. Records are joined
    ''' by "~~". The mirror and uuid values are read but not emitted.
    ''' </summary>
    Function listTableCoord() As String
        Dim pos_layout_type As String
        Dim pos_layout_flip As Integer
        Dim pos_layout_mirror As Integer
        Dim pos_layout_x As Integer
        Dim pos_layout_y As Integer
        Dim pos_layout_id As Integer
        Dim pos_layout_name As String
        Dim pos_layout_uuid As String
        Dim pos_layout_floor As String
        Dim pos_layout_rotate As Integer
        Dim str As String = ""

        ' Both caches are filled once before the loop, so each table's lookup is a dictionary hit
        ' rather than a query. They must be built before the reader opens on the same kind of
        ' command.
        Dim dic_posuuid_by_table_notpaid As Dictionary(Of String, String) = Me.cacheReceiptByTable_notpaid()
        Dim dic_appointment_by_table As Dictionary(Of String, String) = Me.cacheAppointmentByTable()

        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim strSQL As String
        Dim posuuid As String
        Dim transno As String
        Dim transdate As String
        Dim arrAppointmentByTable As String()
        Dim strStatus As String


        cmd.Connection.Open()
        ' A null pos_layout_rotate comes back as 0, so the last field is always a number.
        strSQL = "select pos_layout_uuid, pos_layout_id, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, pos_floor, coalesce(pos_layout_rotate, 0) as pos_layout_rotate from pos_layout where pos_layout_scrapped = '0' and branchuuid = @branchuuid;"
        cmd.CommandText = strSQL
        cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))

        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()

        While (reader.Read())

            pos_layout_type = reader.Item("pos_layout_type")
            pos_layout_flip = Val(reader.Item("pos_layout_flip"))
            pos_layout_mirror = Val(reader.Item("pos_layout_mirror"))
            pos_layout_x = Val(reader.Item("pos_layout_x"))
            pos_layout_y = Val(reader.Item("pos_layout_y"))
            pos_layout_id = Val(reader.Item("pos_layout_id"))
            pos_layout_name = reader.Item("pos_layout_name").ToString
            pos_layout_uuid = reader.Item("pos_layout_uuid").ToString
            pos_layout_floor = reader.Item("pos_floor").ToString
            pos_layout_rotate = Val(reader.Item("pos_layout_rotate").ToString)


            ' These are reset for each row because the lookup only assigns them through ByRef when
            ' a receipt is found. Without the reset, a free table would inherit the previous
            ' table's transno and transdate.
            transdate = ""
            transno = ""
            posuuid = Me.findReceiptByTable_notpaid_cache(dic_posuuid_by_table_notpaid, pos_layout_id, transno, transdate)
            ' On a miss this returns a one-element array holding "", which is why only element 0
            ' is tested before element 1 is read.
            arrAppointmentByTable = Me.findAppointmentByTable_cache(dic_appointment_by_table, pos_layout_id)

            'status: available,occupied,reserve_1. belum ada final. Yang lagi aktive, done, absent
            strStatus = ""
            ' An open receipt outranks a reservation. With a receipt the status is "occupied".
            ' Otherwise an active event supplies its reserve_status (for example "reserve_1").
            ' Otherwise the status is "available".
            If (posuuid <> "") Then
                strStatus = "occupied"
            Else
                If (arrAppointmentByTable(0) <> "") Then
                    strStatus = arrAppointmentByTable(1)
                Else
                    strStatus = "available"
                End If

            End If


            ' For example, table 5 "A1" with flip 0, at 120,80, free, on floor "1", with rotate 90
            ' gives
            ' "tbl(^v^)5(^v^)A1(^v^)0(^v^)120(^v^)80(^v^)available(^v^)(^v^)1(^v^)(^v^)(^v^)90".
            ' The empty fields are the posuuid, transno and transdate.
            If (str = "") Then
                str = pos_layout_type & "(^v^)" & pos_layout_id & "(^v^)" & pos_layout_name & "(^v^)" & pos_layout_flip & "(^v^)" & pos_layout_x & "(^v^)" & pos_layout_y & "(^v^)" & strStatus & "(^v^)" & posuuid & "(^v^)" & pos_layout_floor & "(^v^)" & transno & "(^v^)" & transdate & "(^v^)" & pos_layout_rotate
            Else
                str = str & "~~" & pos_layout_type & "(^v^)" & pos_layout_id & "(^v^)" & pos_layout_name & "(^v^)" & pos_layout_flip & "(^v^)" & pos_layout_x & "(^v^)" & pos_layout_y & "(^v^)" & strStatus & "(^v^)" & posuuid & "(^v^)" & pos_layout_floor & "(^v^)" & transno & "(^v^)" & transdate & "(^v^)" & pos_layout_rotate
            End If

        End While

        reader.Close()
        cmd.Connection.Close()

        Return str
    End Function

    ''' <summary>
    ''' buat pos_layout database jika belum ada pos_layout. diantara kepunyaan cabang asal didaftarkan.
    ''' </summary>
    Sub migrate_layout_into_database(ByVal str)
        ' Replaces the table contents with the layout parsed from the legacy text. Any failure on
        ' a single entry is swallowed, so bad entries are skipped while the rest still load.
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Clears every pos_layout row, across all branches, before inserting, so the migration
        ' cannot add duplicates to an existing layout.
        cmd.CommandText = "delete from pos_layout"
        cmd.ExecuteNonQuery()

        ' These parameters are added once and reused by every insert below. Only CommandText
        ' changes per row.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
        cmd.Parameters.AddWithValue("@created_by", If(WELSALIX3x.currentAdminID, ""))

        Dim arrPosType As String()
        ' The text holds sections separated by "(^|^)". Each section carries one tag, [csh], [tbl]
        ' or [dor], which picks the pos_layout_type written for its entries.
        arrPosType = Split(str, "(^|^)")


        For Each strPosType As String In arrPosType
            ' The tag is removed before splitting, so it does not end up inside the first entry's
            ' first field.
            If (strPosType.Contains("[csh]")) Then
                ''level 0
                strPosType = strPosType.Replace("[csh]", "")
                Dim arr0 As String() = Split(strPosType, "~~")
                For Each c0 As String In arr0
                    If (c0 = "") Then Continue For
                    ' Entries are separated by "~~" and their fields by ";". Empty pieces, for
                    ' example after a trailing "~~", are skipped.
                    Dim arr1 As String() = Split(c0, ";")

                    'flip;x.x; y.y; mirror; levelid; leveltext
                    Dim pos_layout_id As Integer
                    Dim pos_layout_x As Integer
                    Dim pos_layout_y As Integer
                    Dim pos_layout_mirror As Integer
                    Dim pos_layout_flip As Integer
                    Dim pos_layout_name As String
                    Dim pos_layout_uuid As String

                    Try
                        ' The fields are taken positionally as id, x, y, mirror, flip and name.
                        ' Val returns 0 for non-numeric text, and decimals are rounded into the
                        ' Integer, so "3.6" becomes 4. An entry with fewer than six fields throws
                        ' on the index and is skipped by the Catch.
                        pos_layout_id = Val(arr1(0))
                        pos_layout_x = Val(arr1(1))
                        pos_layout_y = Val(arr1(2))
                        pos_layout_mirror = Val(arr1(3))
                        pos_layout_flip = Val(arr1(4))
                        pos_layout_name = arr1(5)
                        ' Each migrated row gets a fresh GUID and is stored with scrapped '0' and
                        ' offline '1'.
                        pos_layout_uuid = Guid.NewGuid.ToString

                        cmd.CommandText = "insert into pos_layout(pos_layout_uuid, pos_layout_id, companyid, branchuuid, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, pos_layout_scrapped, created_by, created_on, offline) values('" & pos_layout_uuid & "', '" & pos_layout_flip & "', @companyid, @branchuuid, 'csh', '" & pos_layout_id & "', '" & pos_layout_x & "', '" & pos_layout_y & "', '" & pos_layout_mirror & "', '', '0', @created_by, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1')"
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception

                    End Try
                Next

            ElseIf (strPosType.Contains("[tbl]")) Then
                'iklim;x; y; mirror; uuid(^v^)tableid;x; y; mirror; uuid 
                strPosType = strPosType.Replace("[tbl]", "")
                ' Table entries use the same six-field layout as cashier entries. The only
                ' difference is that the insert stores 'tbl' and puts the flip value in the name
                ' column.
                Dim arr0 As String() = Split(strPosType, "~~")
                For Each c0 As String In arr0
                    If (c0 = "") Then Continue For
                    Dim arr1 As String() = Split(c0, ";")

                    Dim pos_layout_id As Integer
                    Dim pos_layout_x As Integer
                    Dim pos_layout_y As Integer
                    Dim pos_layout_mirror As Integer
                    Dim pos_layout_flip As Integer
                    Dim pos_layout_name As String
                    Dim pos_layout_uuid As String


                    Try
                        pos_layout_id = Val(arr1(0))
                        pos_layout_x = Val(arr1(1))
                        pos_layout_y = Val(arr1(2))
                        pos_layout_mirror = Val(arr1(3))
                        pos_layout_flip = Val(arr1(4))
                        pos_layout_name = arr1(5)
                        pos_layout_uuid = Guid.NewGuid.ToString

                        cmd.CommandText = "insert into pos_layout(pos_layout_uuid, pos_layout_id, companyid, branchuuid, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, pos_layout_scrapped, created_by, created_on, offline) values('" & pos_layout_uuid & "', '" & pos_layout_flip & "', @companyid, @branchuuid, 'tbl', '" & pos_layout_id & "', '" & pos_layout_x & "', '" & pos_layout_y & "', '" & pos_layout_mirror & "', '" & pos_layout_flip & "', '0', @created_by, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1')"
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception

                    End Try
                Next
            ElseIf (strPosType.Contains("[dor]")) Then
                ''level 0
                strPosType = strPosType.Replace("[dor]", "")
                ' Door entries are parsed exactly like cashier entries and inserted with type
                ' 'dor' and an empty name.
                Dim arr0 As String() = Split(strPosType, "~~")
                For Each c0 As String In arr0
                    If (c0 = "") Then Continue For
                    Dim arr1 As String() = Split(c0, ";")

                    'flip;x.x; y.y; mirror; levelid; leveltext
                    Dim pos_layout_id As Integer
                    Dim pos_layout_x As Integer
                    Dim pos_layout_y As Integer
                    Dim pos_layout_mirror As Integer
                    Dim pos_layout_flip As Integer
                    Dim pos_layout_name As String
                    Dim pos_layout_uuid As String

                    Try
                        pos_layout_id = Val(arr1(0))
                        pos_layout_x = Val(arr1(1))
                        pos_layout_y = Val(arr1(2))
                        pos_layout_mirror = Val(arr1(3))
                        pos_layout_flip = Val(arr1(4))
                        pos_layout_name = arr1(5)
                        pos_layout_uuid = Guid.NewGuid.ToString

                        cmd.CommandText = "insert into pos_layout(pos_layout_uuid, pos_layout_id, companyid, branchuuid, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, pos_layout_scrapped, created_by, created_on, offline) values('" & pos_layout_uuid & "', '" & pos_layout_flip & "', @companyid, @branchuuid, 'dor', '" & pos_layout_id & "', '" & pos_layout_x & "', '" & pos_layout_y & "', '" & pos_layout_mirror & "', '', '0', @created_by, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1')"
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception

                    End Try
                Next

            End If
        Next

        ' The connection is closed only after all sections are processed. One open connection
        ' serves every delete and insert.
        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Returns "" without querying when tableID is 0 or negative. When no row has that id,
    ''' ExecuteScalar gives Nothing, so the result is Nothing rather than "". Query errors are
    ''' swallowed, and the result then stays "".
    ''' </summary>
    Function getTableNameByTableID(ByVal tableID As Integer) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()

        Dim tableName As String = ""

        Try
            If (tableID > 0) Then
                cmd.Connection.Open()
                cmd.CommandText = "Select COALESCE(pos_layout_name, '') From pos_layout Where pos_layout_id ='" & tableID.ToString & "'"
                tableName = cmd.ExecuteScalar

                cmd.Connection.Close()
            End If


        Catch ex As Exception

        End Try


        Return tableName
    End Function

    ''' <summary>
    ''' Works like getTableNameByTableID but returns the pos_floor column, with a null floor turned
    ''' into "".
    ''' </summary>
    Function getTableFloorByTableID(ByVal tableID As Integer) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()

        Dim tableFloor As String = ""

        Try
            If (tableID > 0) Then
                cmd.Connection.Open()
                cmd.CommandText = "Select COALESCE(pos_floor, '') From pos_layout Where pos_layout_id ='" & tableID.ToString & "'"
                tableFloor = cmd.ExecuteScalar

                cmd.Connection.Close()
            End If


        Catch ex As Exception

        End Try


        Return tableFloor

    End Function

    ''' <summary>
    ''' Maps table number to "posuuid~~transdate~~transno" for receipts in the search window that
    ''' still owe money or are flagged table_occupied. The window runs back
    ''' varReceiptTableSearchHourLimit hours from now, so 168 hours reaches back seven days.
    ''' </summary>
    Function cacheReceiptByTable_notpaid() As Dictionary(Of String, String)
        '' posuuid, transdate , transno, commaed / table

        Dim dateLessOneWeek As Date = Date.Now, sql As String
        Dim ts As New TimeSpan(WELSALIXAdmin3x.varReceiptTableSearchHourLimit, 0, 0)
        dateLessOneWeek = dateLessOneWeek.Subtract(ts)

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' Voided receipts and those without a transno are left out. Convert style 20 renders
        ' transdate as "yyyy-mm-dd hh:mi:ss", which has no "~~" inside it and so cannot break the
        ' later split.
        sql = "Select p.posuuid,  p.transno, convert(nvarchar(50), p.transdate, 20) as transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid, p.tableno, pay.amount, pay.paidamount From pos p Inner Join pos_payment pay On p.posuuid = pay.posuuid left join pos_ext pe on pe.posuuid = p.posuuid  where p.tableno != '' and p.tableno != '0' and ((pay.amount > pay.paidamount and (pay.payment_type = '1' or pay.payment_type = '7')) " & _
  " or pe.table_occupied = '1') and (p.void <> '1' or p.void is null) and p.transno <> '' and p.transdate >= '" & dateLessOneWeek.ToString("yyyy-MM-dd HH:mm:ss") & "' order by p.transdate desc;"

        ' The finished SQL text is passed through ixlavel.tsql_mysql.t_my_select before it is
        ' executed.
        sql = ixlavel.tsql_mysql.t_my_select(sql)

        cmd.CommandText = sql

        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim result As System.Collections.Generic.Dictionary(Of String, String) = New Dictionary(Of String, String)
        While reader.Read

            Dim isExist As String = ""
            ' Rows arrive newest first, so the first receipt seen for a table is kept and older
            ' ones for the same table are ignored. Each table maps to at most one receipt.
            If result.TryGetValue(reader("tableno"), isExist) = False Then ' karena hanya mau ambil 1 receipt saja per meja
                result.Add(reader("tableno"), reader("posuuid") & "~~" & reader("transdate") & "~~" & reader("transno"))
            End If

        End While

        reader.Close()
        cmd.Connection.Close()

        Return result

    End Function

    ''' <summary>
    ''' Looks up the integer table number as its string form, so 5 matches key "5". On a hit the
    ''' cached value is split into posuuid (returned), transdate and transno (set through ByRef). On
    ''' a miss it returns "" and leaves both ByRef arguments untouched.
    ''' </summary>
    Function findReceiptByTable_notpaid_cache(ByVal dic_posuuid_receipt_by_table_not_paid As Dictionary(Of String, String), ByVal tableno As Integer, Optional ByRef transno As String = "", Optional ByRef transdate As String = "") As String
        Dim result As String = ""
        Dim valueindic As String = ""
        If (dic_posuuid_receipt_by_table_not_paid.TryGetValue(tableno, valueindic)) = False Then
            result = ""
        Else
            Dim arrsplit As String()
            arrsplit = Split(valueindic, "~~")
            result = arrsplit(0)
            transdate = arrsplit(1)
            transno = arrsplit(2)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Maps table number to "events_uuid~~reserve_status~~comname~~events_body" for events whose
    ''' time span contains the current moment. Events on table "0" or no table, and those with
    ''' status done or absent, are excluded. A customer that fails the left join gives an empty
    ''' comname.
    ''' </summary>
    Function cacheAppointmentByTable() As Dictionary(Of String, String)

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "select e.events_uuid, e.reserve_status, c.comname, e.events_body, e.reserve_table_no from events e left join customer c on c.customeruuid = e.customeruuid where e.events_time <= '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and e.events_time_to >= '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' and e.reserve_table_no != '0' and e.reserve_table_no != '' and (e.reserve_status != 'done' and e.reserve_status != 'absent');"
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim result As System.Collections.Generic.Dictionary(Of String, String) = New Dictionary(Of String, String)
        While reader.Read
            'hasil berupa 4 value per tableno karena status day by day. table sekarang bisa dipakai tapi besok sudah dipesan
            result.Add(reader("reserve_table_no").ToString, reader("events_uuid").ToString & "~~" & reader("reserve_status").ToString & "~~" & reader("comname").ToString & "~~" & reader("events_body").ToString)
        End While

        reader.Close()
        cmd.Connection.Close()

        Return result
    End Function


    ''' <summary>
    ''' Returns a one-element array {""} when the table has no active event. On a hit it returns
    ''' four elements: uuid, status, customer name and body. Callers must test element 0 before
    ''' touching elements 1 to 3.
    ''' </summary>
    Function findAppointmentByTable_cache(ByVal dic_appointment_by_table As Dictionary(Of String, String), ByVal tableno As Integer) As String()
        Dim result(0) As String
        result(0) = ""

        Dim valueindic As String = ""

        If (dic_appointment_by_table.TryGetValue(tableno, valueindic) = False) Then
            ReDim result(0)
            result(0) = ""
        Else
            Dim arrsplit As String()
            arrsplit = Split(valueindic, "~~")
            ReDim result(3)
            result(0) = arrsplit(0)
            result(1) = arrsplit(1)
            result(2) = arrsplit(2)
            result(3) = arrsplit(3)
        End If

        Return result
    End Function


    ''' <summary>
    ''' Copies the table row identified by layoutuuid into a new "share" row and returns the new
    ''' row's id. For source "A1" on floor "1", the copy is named "*A1 Share" on floor "share 1",
    ''' and its parent_layout holds the source's UUID. The new id is one above the current highest
    ''' table id.
    ''' </summary>
    Function createShareLayout(ByRef layoutuuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim newlayoutuuid As String
        Dim layoutID As String
        Dim reader As SqlClient.SqlDataReader

        cmd.Connection.Open()

        cmd.CommandText = "select * from pos_layout where pos_layout_uuid=@layoutuuid"
        cmd.Parameters.AddWithValue("@layoutuuid", If(layoutuuid, ""))
        reader = cmd.ExecuteReader
        ' The source row's values are copied into parameters before the reader is closed. The
        ' insert cannot run on this connection while the reader is still open.
        reader.Read()

        newlayoutuuid = Guid.NewGuid.ToString
        layoutID = getLastIDTbl() + 1

        cmd.CommandText = "insert into pos_layout(pos_layout_uuid, pos_layout_id, companyid, branchuuid, pos_layout_type, pos_layout_flip, pos_layout_mirror, pos_layout_x, pos_layout_y, pos_layout_name, pos_layout_scrapped,pos_floor,parent_layout, created_by, created_on, offline) values(@newlayoutuuid, @layoutID, @companyid, @branchuuid, @pos_layout_type, @pos_layout_flip, @pos_layout_mirror, @pos_layout_x, @pos_layout_y, @pos_layout_name, '0', @pos_floor, @parent_layout, @created_by, '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1')"
        cmd.Parameters.AddWithValue("@newlayoutuuid", newlayoutuuid)
        cmd.Parameters.AddWithValue("@layoutID", layoutID)
        cmd.Parameters.AddWithValue("@companyid", reader.Item("companyid").ToString)
        cmd.Parameters.AddWithValue("@branchuuid", reader.Item("branchuuid").ToString)
        cmd.Parameters.AddWithValue("@pos_layout_type", reader.Item("pos_layout_type").ToString)
        cmd.Parameters.AddWithValue("@pos_layout_flip", reader.Item("pos_layout_flip").ToString)
        cmd.Parameters.AddWithValue("@pos_layout_mirror", reader.Item("pos_layout_mirror").ToString)
        cmd.Parameters.AddWithValue("@pos_layout_x", reader.Item("pos_layout_x").ToString)
        cmd.Parameters.AddWithValue("@pos_layout_y", reader.Item("pos_layout_y").ToString)
        cmd.Parameters.AddWithValue("@pos_layout_name", "*" & reader.Item("pos_layout_name").ToString & " Share")
        cmd.Parameters.AddWithValue("@pos_floor", "share " & reader.Item("pos_floor").ToString)
        cmd.Parameters.AddWithValue("@parent_layout", reader.Item("pos_layout_uuid").ToString)
        cmd.Parameters.AddWithValue("@created_by", If(WELSALIX3x.currentAdminID, ""))
        ' The reader is closed here, after every field has been read and before ExecuteNonQuery
        ' reuses the connection.
        reader.Close()
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return layoutID
    End Function

    ''' <summary>
    ''' Returns the highest pos_layout_id among 'tbl' rows. With no table rows the query yields no
    ''' row, the Nothing result becomes 0, and the first share table therefore gets id 1.
    ''' </summary>
    Function getLastIDTbl()
        Dim max As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        cmd.CommandText = "select max(pos_layout_id) from pos_layout where pos_layout_type='tbl' group by pos_layout_type"
        max = cmd.ExecuteScalar

        Return max
    End Function

    ''' <summary>
    ''' Soft-deletes the rows with this id and type by setting scrapped '1' and offline '2' and
    ''' stamping updated_on. The listing methods then skip these rows because they read only
    ''' scrapped '0'.
    ''' </summary>
    Sub scrappedLayout(ByVal pos_layout_id As String, ByVal pos_layout_type As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "update pos_layout set pos_layout_scrapped = '1', offline ='2', updated_on='" & Now().ToString("yyyy-MM-dd HH:mm:ss") & "' where pos_layout_id=@pos_layout_id and pos_layout_type = @pos_layout_type"
        cmd.Parameters.AddWithValue("@pos_layout_id", If(pos_layout_id, ""))
        cmd.Parameters.AddWithValue("@pos_layout_type", If(pos_layout_type, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Finds the row (or rows) with the given id and type, follows its parent_layout UUID, and
    ''' returns that parent's pos_layout_id. When nothing matches, ExecuteScalar returns Nothing.
    ''' </summary>
    Function getParentLayoutId(ByVal pos_layout_id As String, ByVal pos_layout_type As String)
        Dim pos_layout_id1 As String

        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select pos_layout_id from pos_layout where pos_layout_uuid in (select coalesce(parent_layout,'') from pos_layout where pos_layout_id=@pos_layout_id and pos_layout_type = @pos_layout_type)"
        cmd.Parameters.AddWithValue("@pos_layout_id", If(pos_layout_id, ""))
        cmd.Parameters.AddWithValue("@pos_layout_type", If(pos_layout_type, ""))

        pos_layout_id1 = ""
        pos_layout_id1 = cmd.ExecuteScalar

        cmd.Connection.Close()
        Return pos_layout_id1
    End Function

    ''' <summary>
    ''' Looks at the share rows whose parent_layout is the given UUID. It returns "0" when there are
    ''' none. With exactly one that is scrapped, it reactivates that row and returns its id. With
    ''' exactly one that is already active, it returns "-1". With several rows it changes nothing
    ''' and returns the value taken from the last row read.
    ''' </summary>
    Function activateShareLayout(ByVal parent_layout As String)
        Dim scrappedtableid As String = ""
        Dim counter As Integer = 0
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim reader As SqlClient.SqlDataReader
        cmd.Connection.Open()

        cmd.CommandText = "Select pos_layout_id, pos_layout_scrapped from pos_layout where parent_layout=@parent_layout"
        cmd.Parameters.AddWithValue("@parent_layout", If(parent_layout, ""))

        reader = cmd.ExecuteReader
        While reader.Read
            ' Each row overwrites scrappedtableid, so with more than one child only the last row's
            ' state remains. For example, an active child followed by a scrapped child with id 12
            ' leaves "12".
            If (reader.Item("pos_layout_scrapped") = 0) Then
                'layout sudah aktif. tidak perlu diaktivkan
                scrappedtableid = "-1"
            Else
                'layout belum aktif
                scrappedtableid = reader.Item("pos_layout_id")
            End If
            counter += 1
        End While
        reader.Close()
        ' The reactivation runs only when exactly one child exists and it is scrapped. The update
        ' is keyed by parent_layout, so in that case it touches just that row.
        If counter = 1 And Not scrappedtableid = "-1" Then
            cmd.CommandText = "Update pos_layout set pos_layout_scrapped='0', offline ='2', updated_on='" & Now().ToString("yyyy-MM-dd HH:mm:ss") & "' where parent_layout=@parent_layout "
            cmd.ExecuteNonQuery()
        End If

        If counter = 0 Then
            scrappedtableid = "0"
        End If
        cmd.Connection.Close()
        Return scrappedtableid
    End Function

    ''' <summary>
    ''' Scraps every active share table (a 'tbl' row with a non-empty parent_layout) that is not
    ''' tied to a receipt in the search window that still owes money or is flagged table_occupied.
    ''' The window is the same varReceiptTableSearchHourLimit hours back used by
    ''' cacheReceiptByTable_notpaid.
    ''' </summary>
    Sub scrappedUnoccupiedLayouts()
        Dim dateLessOneWeek As Date = Date.Now
        Dim ts As New TimeSpan(WELSALIXAdmin3x.varReceiptTableSearchHourLimit, 0, 0)
        dateLessOneWeek = dateLessOneWeek.Subtract(ts)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim reader As SqlClient.SqlDataReader
        cmd.Connection.Open()

        cmd.CommandText = "SELECT pos_layout_id FROM pos_layout WHERE pos_layout_id NOT IN (SELECT pos_layout_id FROM pos p " & _
        "LEFT JOIN pos_layout pl ON pl.pos_layout_id = p.tableno LEFT JOIN pos_payment ppay ON ppay.posuuid = p.posuuid " & _
        "LEFT JOIN pos_ext pext ON pext.posuuid = p.posuuid WHERE (parent_layout IS NOT NULL AND parent_layout != '') " & _
        "AND pos_layout_scrapped = '0' AND pos_layout_type = 'tbl' AND (ppay.paidamount < amount OR table_occupied = 1) " & _
        "And p.transdate >= '" & dateLessOneWeek.ToString("yyyy-MM-dd HH:mm:ss") & "') AND (parent_layout IS NOT NULL " & _
        "AND parent_layout != '') AND pos_layout_scrapped = '0' AND pos_layout_type = 'tbl' "
        reader = cmd.ExecuteReader

        While reader.Read
            ' Each matching id is passed to scrappedLayout, which opens its own command while this
            ' reader is still being read.
            scrappedLayout(reader.Item("pos_layout_id"), "tbl")
        End While
        reader.Close()
        cmd.Connection.Close()

    End Sub

End Class
