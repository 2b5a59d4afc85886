''' <summary>
''' Manages family links between contacts in customer_family, using the offline column as a state
''' marker: 1 on insert, 2 on update and 3 on delete. Reads skip rows marked 3. setRelation writes
''' the given link and, unless a mirror row for the pair already exists, also writes the same link
''' with customer and parent swapped, so a link is kept in both directions. Inserts and updates
''' share addFamilyParameters to bind the structure's fields, the current company and the current
''' admin, while each adds the row key itself. getRelation loads one live row back into the
''' customer_family structure.
''' </summary>
Public Class clsContactFamilyRelation
    Dim db As dbComm
    ''' <summary>
    ''' Supplies companyid and currentAdminID, which are bound in place of the structure's own
    ''' companyid and created_by.
    ''' </summary>
    Dim welsalix3x As WelsalixOnline
    Public Sub New(db_ As dbComm, welsalix3x_ As WelsalixOnline)
        db = db_
        welsalix3x = welsalix3x_
    End Sub

    ''' <summary>
    ''' Soft-deletes the row by setting offline to 3, which hides it from getRelation and
    ''' IsCustomerFamilyExist. An empty family_uuid returns without touching the database.
    ''' </summary>
    Public Sub deleteRelation(family_uuid As String)

        If family_uuid = "" Then
            Exit Sub
        End If
        Dim cmd As SqlClient.SqlCommand = db.getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""

        sql = "update customer_family set offline = 3 where family_uuid=@family_uuid"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@family_uuid", family_uuid)
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Used both to pass a link into setRelation and setUpdateRelation and to return one from
    ''' getRelation. getRelation does not fill created_on or created_by, and the write methods do
    ''' not read the structure's companyid or created_by.
    ''' </summary>
    Public Structure customer_family
        Dim family_uuid As String
        Dim customer_uuid As String
        Dim customer_parentuuid As String
        Dim companyid As Integer
        Dim relation_uuid As String
        Dim family_name As String
        Dim family_dob As String
        Dim family_gender As String
        Dim family_relation As String
        Dim family_remark As String

        Dim family_address As String
        Dim family_hospital_address As String
        Dim family_contactno As String
        Dim created_on As DateTime
        Dim created_by As Integer
    End Structure

    ''' <summary>
    ''' Returns the live row for family_uuid: rows with offline 3 are hidden, while rows with a null
    ''' offline are kept. An empty family_uuid exits at once and returns a default structure. Only
    ''' the first row read is copied, and companyid comes from welsalix3x rather than from the row.
    ''' </summary>
    Public Function getRelation(family_uuid As String) As customer_family
        If family_uuid = "" Then Exit Function

        Dim netcmd As SqlClient.SqlCommand = db.getCmd()
        netcmd.Connection.Open()
        Dim sql As String = ""
        sql = "Select cf.family_id, cf.family_uuid, cf.customer_uuid, cf.customer_parentuuid, cf.companyid, cf.relation_uuid, cf.family_name, cf.family_dob, cf.family_gender, cf.family_relation, cf.family_remark, cf.family_address, cf.family_hospital_address, cf.family_contactno, cf.created_on, cf.created_by " &
                "From customer_family cf where cf.family_uuid=@family_uuid and (offline !=3 or cf.offline is null)"

        netcmd.CommandText = sql
        netcmd.Parameters.AddWithValue("@family_uuid", family_uuid)

        Dim ndr As SqlClient.SqlDataReader = netcmd.ExecuteReader()
        Dim cmd_relation As customer_family
        ndr.Read()

        cmd_relation.companyid = welsalix3x.companyid
        cmd_relation.family_uuid = ndr.Item("family_uuid").ToString
        cmd_relation.customer_uuid = ndr.Item("customer_uuid").ToString
        cmd_relation.customer_parentuuid = ndr.Item("customer_parentuuid").ToString
        cmd_relation.relation_uuid = ndr.Item("relation_uuid").ToString
        cmd_relation.family_name = ndr.Item("family_name").ToString
        cmd_relation.family_dob = ndr.Item("family_dob").ToString
        cmd_relation.family_gender = ndr.Item("family_gender").ToString
        cmd_relation.family_relation = ndr.Item("family_relation").ToString
        cmd_relation.family_remark = ndr.Item("family_remark").ToString
        cmd_relation.family_address = ndr.Item("family_address").ToString
        cmd_relation.family_hospital_address = ndr.Item("family_hospital_address").ToString
        cmd_relation.family_contactno = ndr.Item("family_contactno").ToString
        ndr.Close()
        netcmd.Connection.Close()
        getRelation = cmd_relation
    End Function

    ''' <summary>
    ''' Binds every column shared by the insert and the update, turning each Nothing string into "".
    ''' family_uuid is left out because setRelation writes it into the text and setUpdateRelation
    ''' binds it itself.
    ''' </summary>
    Private Sub addFamilyParameters(netcmd As SqlClient.SqlCommand, cf As customer_family)
        netcmd.Parameters.AddWithValue("@customer_uuid", If(cf.customer_uuid, ""))
        netcmd.Parameters.AddWithValue("@customer_parentuuid", If(cf.customer_parentuuid, ""))
        netcmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        netcmd.Parameters.AddWithValue("@relation_uuid", If(cf.relation_uuid, ""))
        netcmd.Parameters.AddWithValue("@family_name", If(cf.family_name, ""))
        netcmd.Parameters.AddWithValue("@family_dob", If(cf.family_dob, ""))
        netcmd.Parameters.AddWithValue("@family_gender", If(cf.family_gender, ""))
        netcmd.Parameters.AddWithValue("@family_relation", If(cf.family_relation, ""))
        netcmd.Parameters.AddWithValue("@family_remark", If(cf.family_remark, ""))
        netcmd.Parameters.AddWithValue("@family_address", If(cf.family_address, ""))
        netcmd.Parameters.AddWithValue("@family_hospital_address", If(cf.family_hospital_address, ""))
        netcmd.Parameters.AddWithValue("@family_contactno", If(cf.family_contactno, ""))
        netcmd.Parameters.AddWithValue("@created_by", If(welsalix3x.currentAdminID, ""))
    End Sub

    ''' <summary>
    ''' Overwrites every editable column of the row with this family_uuid and sets offline to 2.
    ''' created_on is left unchanged.
    ''' </summary>
    Public Sub setUpdateRelation(cf As customer_family)

        Dim netcmd As SqlClient.SqlCommand = db.getCmd()
        netcmd.Connection.Open()

        netcmd.CommandText = "UPDATE customer_family set customer_uuid=@customer_uuid, customer_parentuuid=@customer_parentuuid, companyid=@companyid, relation_uuid=@relation_uuid" &
            ", family_name =@family_name, family_dob=@family_dob, family_gender=@family_gender, family_relation=@family_relation, family_remark=@family_remark" &
            ", family_address=@family_address, family_hospital_address =@family_hospital_address" &
            ", family_contactno = @family_contactno, offline=2 where family_uuid=@family_uuid"
        addFamilyParameters(netcmd, cf)
        netcmd.Parameters.AddWithValue("@family_uuid", If(cf.family_uuid, ""))
        netcmd.ExecuteNonQuery()
        netcmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Inserts the link, may add its mirror row, and returns the GUID of the forward row.
    ''' </summary>
    Public Function setRelation(cf As customer_family) As String

        Dim netcmd As SqlClient.SqlCommand = db.getCmd
        netcmd.Connection.Open()
        Dim family_uuid As String = ""
        ' family_uuid starts empty, so every call creates a new GUID and a new row.
        If family_uuid = "" Or family_uuid Is Nothing Then
            family_uuid = System.Guid.NewGuid.ToString
        End If

        netcmd.CommandText = "INSERT INTO customer_family (family_uuid, customer_uuid, customer_parentuuid,companyid, relation_uuid, family_name, family_dob, family_gender, family_relation, " &
        "family_remark, family_address, family_hospital_address, family_contactno, created_on, created_by, offline) values ('" & family_uuid & "',@customer_uuid,@customer_parentuuid,@companyid,@relation_uuid,@family_name,@family_dob,@family_gender,@family_relation,@family_remark,@family_address,@family_hospital_address,@family_contactno,getdate(),@created_by,1)"
        addFamilyParameters(netcmd, cf)

        netcmd.ExecuteNonQuery()

        'insert reversed relationship
        Dim reverse_uuid As String
        Dim inv_uuid_class As Guid
        ' The arguments are passed with parent and child swapped. This checks for a live row where
        ' customer_uuid is cf.customer_parentuuid and customer_parentuuid is cf.customer_uuid, the
        ' mirror of the row just inserted; if one exists, no second mirror is added.
        If IsCustomerFamilyExist(cf.customer_parentuuid, cf.customer_uuid, cf.relation_uuid) = False Then
            inv_uuid_class = Guid.NewGuid
            reverse_uuid = inv_uuid_class.ToString
            ' Reuses the parameters already bound, with @customer_parentuuid and @customer_uuid
            ' swapped in the values list; name, relation and the other details are copied
            ' unchanged. For example, a row with customer A and parent B produces a mirror with
            ' customer B and parent A.
            netcmd.CommandText = "INSERT INTO customer_family (family_uuid, customer_uuid, customer_parentuuid,companyid, relation_uuid, family_name, family_dob, family_gender, family_relation, family_remark, family_address, family_hospital_address, family_contactno, created_on, created_by, offline) values ('" & reverse_uuid & "',@customer_parentuuid,@customer_uuid,@companyid,@relation_uuid,@family_name,@family_dob,@family_gender,@family_relation,@family_remark,@family_address,@family_hospital_address,@family_contactno,getdate(),@created_by,1)"
            netcmd.ExecuteNonQuery()
        End If
        ' Both inserts run on the same open connection and command before it is closed.
        netcmd.Connection.Close()
        setRelation = family_uuid
    End Function

    ''' <summary>
    ''' Returns True when at least one row not marked offline 3 links this customer to this parent.
    ''' The count comes back through ExecuteScalar and is compared against zero.
    ''' </summary>
    Public Function IsCustomerFamilyExist(customer_uuid As String, customer_parentuuid As String, relation_uuid As String) As Boolean
        Dim netcmd As SqlClient.SqlCommand = db.getCmd
        netcmd.Connection.Open()

        Dim CustomerFamilyCount As Integer
        netcmd.CommandText = "select count(family_uuid) as rec_count from customer_family where offline <> 3 and customer_parentuuid = @customer_parentuuid and customer_uuid=@customer_uuid"
        netcmd.Parameters.AddWithValue("@customer_parentuuid", If(customer_parentuuid, ""))
        netcmd.Parameters.AddWithValue("@customer_uuid", If(customer_uuid, ""))
        CustomerFamilyCount = netcmd.ExecuteScalar
        netcmd.Connection.Close()

        If CustomerFamilyCount > 0 Then
            IsCustomerFamilyExist = True
        Else
            IsCustomerFamilyExist = False
        End If
    End Function

End Class
