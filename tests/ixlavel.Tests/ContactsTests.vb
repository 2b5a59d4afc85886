Imports System.Data.SqlClient
Imports Xunit
Imports ixlavel

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer, copied beside the tests) on a free port of
''' 127.0.0.1 with its own data folder, and stops it when the tests are done.
''' </summary>
Public Class SqlServerFixture
    Implements IDisposable

    Public ReadOnly ConnectionString As String
    Private ReadOnly server As Process
    Private ReadOnly dataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "ixsql_" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        ' CodeBase is the build folder even when the runner shadow-copies the test assembly.
        Dim exe As String = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(SqlServerFixture).Assembly.CodeBase).LocalPath), "SqlServer.exe")
        Dim psi As New ProcessStartInfo
        If Type.GetType("Mono.Runtime") IsNot Nothing Then
            psi.FileName = "mono"
            psi.Arguments = """" & exe & """ " & port & " """ & dataDir & """"
        Else
            psi.FileName = exe
            psi.Arguments = port & " """ & dataDir & """"
        End If
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        server = Process.Start(psi)
        Dim banner As String = server.StandardOutput.ReadLine()
        If server.HasExited Then Throw New InvalidOperationException("SQL Server stand-in did not start: " & banner)

        Dim master As String = "Data Source=127.0.0.1," & port & ";Initial Catalog=master;User ID=sa;Password=test;Pooling=False"
        Using c As New SqlConnection(master)
            c.Open()
            Dim cmd As New SqlCommand("CREATE DATABASE ixtest", c)
            cmd.ExecuteNonQuery()
        End Using
        ConnectionString = master.Replace("Initial Catalog=master", "Initial Catalog=ixtest")
        Using c As New SqlConnection(ConnectionString)
            c.Open()
            For Each sql As String In {
                "CREATE TABLE customer (customerid int IDENTITY(1,1), customeruuid nvarchar(40), companyid int, admin_id int, credit_balance_decimal float, comname nvarchar(200), ic nvarchar(50), " &
                    "add1 nvarchar(255), city nvarchar(50), postcode nvarchar(50), state nvarchar(50), email nvarchar(200), office_no nvarchar(200), " &
                    "office_no2 nvarchar(200), office_no3 nvarchar(200), fax_no nvarchar(200), remark nvarchar(255), insertby int, offline int, " &
                    "custom_member_no nvarchar(20), member_refno nvarchar(255), job_position nvarchar(255), job_company nvarchar(255), job_field nvarchar(255), " &
                    "dob datetime, customerbrn nvarchar(50), sourceuuid nvarchar(40), gst_verified_on datetime, gstno nvarchar(100), sex nvarchar(10), " &
                    "country nvarchar(50), membership_category_uuid nvarchar(255), member_status int, member_date_elected datetime)",
                "CREATE TABLE customer_credit (customeruuid nvarchar(40), companyid int, credit_limit float, offline int)",
                "CREATE TABLE customer_custom (cus_custom_uuid nvarchar(40), companyid int, customeruuid nvarchar(40), string1 nvarchar(255), " &
                    "string2 nvarchar(255), string3 nvarchar(255), string4 nvarchar(255), string5 nvarchar(255), offline int)",
                "CREATE TABLE member_status (status_id int, status_name nvarchar(50), status_desc nvarchar(255))",
                "CREATE TABLE recurrence_item (recurrence_item_uuid nvarchar(40), customeruuid nvarchar(40), companyid int, startdate datetime, enddate datetime, offline int)",
                "CREATE TABLE affiliate_commission_history (receiver_uuid nvarchar(40), amount_given float)",
                "CREATE TABLE grouppermission_function (functionid nvarchar(40), grouppermissionid nvarchar(40), function_allow int, offline int)"}
                Dim cmd As New SqlCommand(sql, c)
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            server.Kill()
            server.WaitForExit(5000)
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>
''' Contacts as the program builds it (on a WelsalixOnline), against the SQL Server stand-in: a
''' saved contact is found again by its name, its phone numbers and its member numbers.
''' </summary>
Public Class ContactsTests
    Implements IClassFixture(Of SqlServerFixture)

    Private ReadOnly contacts As Contacts

    Public Sub New(ByVal db As SqlServerFixture)
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "ixadm_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' The admin file (one staff record of 23 fields) is there already, so WelsalixOnline reads
        ' it instead of downloading one.
        Dim adminFile As String = IO.Path.Combine(dir, "oldbad.inf")
        Dim des As New WelsalixTripleDes
        des.SaveToFile(des.Encrypt("1" & New String(";"c, 22)), adminFile)
        Dim tLabel As String = ""
        Dim welsalix3x As New WelsalixOnline("1", "1", "KEY", "1", "MYR", db.ConnectionString, db.ConnectionString, adminFile, tLabel, dir, "http://127.0.0.1:9/", 1)
        contacts = New Contacts(welsalix3x, "1", "KEY", "1", "MYR", db.ConnectionString, db.ConnectionString)
    End Sub

    Private Function newContact(ByVal name As String) As Contacts.struct_contact
        Dim c As New Contacts.struct_contact
        c.name = name
        c.phone1 = "0312345678"
        c.phone2 = "0198765432"
        c.email = name.Replace(" ", ".") & "@example.com"
        c.custom_member_no = "M-" & name.Length.ToString & name.Substring(0, 1)
        c.credit_limit = 100
        c.gst_verified_on = New Date(2024, 1, 15)
        Return c
    End Function

    <Fact>
    Public Sub savedContactIsFoundByNamePhoneAndMemberNumber()
        Dim c As Contacts.struct_contact = newContact("Alice Tan")
        c.phone2 = "0170001111"
        c.custom_member_no = "MEM-0042"
        Dim uuid As String = contacts.NewContact(c, False, False)
        Assert.NotEqual("False", uuid)

        Assert.Equal(uuid, contacts.getCustuuid_viaName("Alice Tan"))
        Assert.Equal(uuid, contacts.getCustuuid_viaPhone("0170001111"))
        Assert.Equal(uuid, contacts.getCustuuid_viaCustomMemNo("MEM-0042"))
        Assert.Equal(uuid, contacts.selectContactbyMemNo_returnuuid("MEM-0042"))
        Assert.Equal("Alice Tan", contacts.selectContact(uuid, False).name)
        Assert.Equal("", contacts.getCustuuid_viaPhone("0100000000"))
    End Sub

    <Fact>
    Public Sub sameNameIsRefusedUnlessDuplicatesAreAllowed()
        Dim first As String = contacts.NewContact(newContact("Bob Lee"), False, False)
        Assert.NotEqual("False", first)
        Assert.Equal("False", contacts.NewContact(newContact("Bob Lee"), False, False))
        Dim second As String = contacts.NewContact(newContact("Bob Lee"), True, True)
        Assert.NotEqual("False", second)
        Assert.NotEqual(first, second)
    End Sub

    <Fact>
    Public Sub messageIsMergedWithTheContactsNameAndPhone()
        Dim uuid As String = contacts.NewContact(newContact("Chen Mei"), False, False)
        Assert.Equal("Dear Chen Mei (0312345678)", contacts.messageMerge("Dear %name% (%phoneno%)", uuid))
    End Sub
End Class
