' Reads and writes rows of the prefixed_address table, each holding a named set of emails and
' phones, through commands obtained from the dbComm given to the constructor. Lookups load one row
' by name or by id, or all rows, into the preset structure, while insert and update write the row
' and set offline=1 on it. insertPrefixedAddr first asks getPresetAddressID whether the name is
' taken and, after inserting, calls it again to learn the generated id. Each method opens its
' command's connection itself and closes it before returning on the normal path.
Imports System.Data.SqlClient
Public Class Preset
    Dim db_collate, companyid, currentAdminID As String
    Dim internet As Boolean
    Dim apikey, branchid As String
    Dim varCurrency As String

    Dim varSystemDatabaseType As String
    Dim sqlceloc, sqlServerloc As String
    ''' <summary>
    ''' Source of the SqlCommand used by every database method below.
    ''' </summary>
    Dim db As dbComm
    ''' <summary>
    ''' One prefixed_address row; created_date is selected by the queries but not kept here.
    ''' </summary>
    Structure preset
        Dim address_id As Integer
        Dim prefixed_name As String
        Dim prefixed_emails As String
        Dim prefixed_phones As String
    End Structure
    ''' <summary>
    ''' Returns the id for an exact name. The name must exist: Read's result is not checked, so with
    ''' no matching row the column access raises an exception instead of returning 0 as
    ''' getPresetAddressID does.
    ''' </summary>
    Function getPreset_address_id(ByVal prefixed_name As String) As Integer

        Dim sc As SqlCommand = db.getCmd
        sc.Connection.Open()
        sc.CommandText = "SELECT [address_id] ,[prefixed_name] ,[prefixed_emails] ,[prefixed_phones] ,[created_date] FROM [prefixed_address] where [prefixed_name]=@prefixed_name"
        sc.CommandText = tsql_mysql.t_my_select(sc.CommandText)
        sc.Parameters.Clear()
        ' A Nothing name is sent as an empty string, because SqlClient does not send a parameter
        ' whose value is Nothing.
        sc.Parameters.AddWithValue("@prefixed_name", If(prefixed_name, ""))
        Dim sdr As SqlDataReader = sc.ExecuteReader
        sdr.Read()
        Dim address As New preset
        address.address_id = sdr("address_id")
        address.prefixed_name = sdr("prefixed_name")
        address.prefixed_emails = sdr("prefixed_emails")
        address.prefixed_phones = sdr("prefixed_phones")
        sdr.Close()
        sc.Connection.Close()
        Return address.address_id
    End Function

    ''' <summary>
    ''' Loads one preset by id, with the Integer id concatenated into the SQL; an id with no row
    ''' raises an exception for the same reason as above.
    ''' </summary>
    Function getPreset(ByVal address_id As Integer) As preset

        Dim sc As SqlCommand = db.getCmd
        sc.Connection.Open()
        sc.CommandText = "SELECT [address_id] ,[prefixed_name] ,[prefixed_emails] ,[prefixed_phones] ,[created_date] FROM [prefixed_address] where [address_id]=" & address_id.ToString
        sc.CommandText = tsql_mysql.t_my_select(sc.CommandText)
        Dim sdr As SqlDataReader = sc.ExecuteReader
        sdr.Read()
        Dim address As New preset
        address.address_id = sdr("address_id")
        address.prefixed_name = sdr("prefixed_name")
        address.prefixed_emails = sdr("prefixed_emails")
        address.prefixed_phones = sdr("prefixed_phones")
        sdr.Close()
        sc.Connection.Close()
        Return address
    End Function
    ''' <summary>
    ''' Returns every preset as boxed preset structures, in whatever order the server yields since
    ''' there is no ORDER BY; an empty table gives an empty list.
    ''' </summary>
    Function getPresetList() As ArrayList
        Dim sc As SqlCommand = db.getCmd
        sc.Connection.Open()
        sc.CommandText = "SELECT [address_id] ,[prefixed_name] ,[prefixed_emails] ,[prefixed_phones] ,[created_date] FROM [prefixed_address]"
        sc.CommandText = tsql_mysql.t_my_select(sc.CommandText)
        Dim ar As New ArrayList
        Dim sdr As SqlDataReader = sc.ExecuteReader
        While sdr.Read
            Dim address As New preset
            address.address_id = sdr("address_id")
            address.prefixed_name = sdr("prefixed_name")
            address.prefixed_emails = sdr("prefixed_emails")
            address.prefixed_phones = sdr("prefixed_phones")

            ar.Add(address)
        End While


        sdr.Close()
        sc.Connection.Close()
        Return ar
    End Function
    Sub New(ByVal db_ As dbComm, ByVal db_collate_str As String, ByVal currentAdminID_str As String, ByVal companyid_str As String, ByVal internet_b As Boolean, ByVal varAPIKey As String, ByVal branchid_str As String, ByVal varCurrency_str As String, ByVal varSystemDatabaseType_str As String, ByVal sqlceloc_str As String, ByVal sqlServerloc_str As String)

        db_collate = db_collate_str
        companyid = companyid_str
        internet = internet_b
        apikey = varAPIKey
        branchid = branchid_str
        varCurrency = varCurrency_str
        currentAdminID = currentAdminID_str
        sqlceloc = sqlceloc_str
        sqlServerloc = sqlServerloc_str
        varSystemDatabaseType = varSystemDatabaseType_str
        db = db_
    End Sub
    ''' <summary>
    ''' Gives 0 when no row matches: ExecuteScalar then returns Nothing, which converts to 0, and
    ''' COALESCE turns a NULL id into 0. insertPrefixedAddr reads that 0 as "name is free".
    ''' </summary>
    Function getPresetAddressID(ByVal presetAddr As String) As Integer
        Dim sc As SqlCommand = db.getCmd
        Dim result As Integer
        sc.Connection.Open()
        sc.CommandText = "Select COALESCE(address_id,0) from prefixed_address where prefixed_name=@prefixed_name "
        sc.Parameters.Clear()
        sc.Parameters.AddWithValue("@prefixed_name", If(presetAddr, ""))
        result = sc.ExecuteScalar
        sc.Connection.Close()
        Return result

    End Function
    ''' <summary>
    ''' Adds a preset only if its name is unused. The Integer and Boolean results convert to the
    ''' String return type, so callers get the new id as text such as "12", or "False" when the name
    ''' already exists.
    ''' </summary>
    Function insertPrefixedAddr(ByVal addr As preset) As String
        Dim existid As Integer
        existid = getPresetAddressID(addr.prefixed_name)
        Dim sc As SqlCommand = db.getCmd
        sc.Connection.Open()
        If existid = 0 Then
            ' created_date is the local clock written as text; offline is set to 1, as
            ' updatePrefixedAddr also does.
            sc.CommandText = "INSERT into prefixed_address (prefixed_name, prefixed_emails,prefixed_phones,created_date, offline) values (@prefixed_name, @prefixed_emails, @prefixed_phones, '" & _
                                    Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "',1)"
            sc.Parameters.Clear()
            sc.Parameters.AddWithValue("@prefixed_name", If(addr.prefixed_name, ""))
            sc.Parameters.AddWithValue("@prefixed_emails", If(addr.prefixed_emails, ""))
            sc.Parameters.AddWithValue("@prefixed_phones", If(addr.prefixed_phones, ""))
            sc.ExecuteNonQuery()

            sc.Connection.Close()

            ' The new id is read back by name; if several rows share the name, ExecuteScalar
            ' returns the first row's id.
            existid = getPresetAddressID(addr.prefixed_name)

        Else
            sc.Connection.Close()
            Return False
        End If

        Return existid
    End Function
    ''' <summary>
    ''' Overwrites name, emails and phones for addr.address_id and sets offline=1. Id 0 returns
    ''' "False" without a query; otherwise "True" is returned even when no row had that id. Unlike
    ''' insertPrefixedAddr, no check for a duplicate name is made.
    ''' </summary>
    Function updatePrefixedAddr(ByVal addr As preset) As String
        If addr.address_id = 0 Then Return False
        Dim sc_update As SqlCommand = db.getCmd
        sc_update.Connection.Open()
        sc_update.CommandText = "UPDATE prefixed_address set prefixed_name=@prefixed_name, " & _
                                "prefixed_emails=@prefixed_emails, " & _
                                "prefixed_phones=@prefixed_phones,offline=1 where address_id = " & addr.address_id
        sc_update.Parameters.Clear()
        sc_update.Parameters.AddWithValue("@prefixed_name", If(addr.prefixed_name, ""))
        sc_update.Parameters.AddWithValue("@prefixed_emails", If(addr.prefixed_emails, ""))
        sc_update.Parameters.AddWithValue("@prefixed_phones", If(addr.prefixed_phones, ""))

        sc_update.ExecuteNonQuery()
        sc_update.Connection.Close()
        Return True
    End Function

End Class
