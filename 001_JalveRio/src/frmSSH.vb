' Lets an operator block or unblock phone extensions on an Asterisk server over SSH, and see each
' extension's call time and charges. The server's /etc/asterisk/users.conf is copied by SCP into
' two local files. A block or unblock rewrites one extension's md5secret line from the users.conf
' copy into users2.conf. That file is then shown in the grid, uploaded over the server file,
' applied with a SIP reload and downloaded again. The grid is built from users2.conf, with figures
' from the MySQL call-detail table filtered by the two date pickers; selectedExtension keeps the
' chosen row across each grid rebuild.
Imports Tamir.SharpSsh
Imports MySql.Data.MySqlClient
Imports System.IO

Public Class frmSSH
    ''' <summary>
    ''' Local folder for the downloaded config copies, with backslashes turned into forward slashes;
    ''' file names are appended to it with no separator added.
    ''' </summary>
    Private ctiLoc As String = SettingLoc.Replace("\", "/")
    ''' <summary>
    ''' Extension of the chosen grid row, set by a cell click or a block/unblock, and used by
    ''' populateExtensions to select that row again after it rebuilds the grid.
    ''' </summary>
    Private selectedExtension As String = ""

    Private Sub frmSSH_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        If WELSALIXAdmin3x.varCTImysqlIP = "" Then
            MsgBox("Please setup your YeaStar SSH login in settings")
        Else
            Try
                ' Opens a session and closes it at once, only to test the saved SSH host, user,
                ' password and port before any file transfer.
                Dim ssh As New SshExec(WELSALIXAdmin3x.varCTISSHIP, WELSALIXAdmin3x.varCTISSHUsername)
                ssh.Password = WELSALIXAdmin3x.varCTISSHPassword
                ssh.Connect(CInt(WELSALIXAdmin3x.varCTISSHPort))
                ssh.Close()
            Catch e2 As Exception
                MsgBox("Failed to connect to server with the information provided")
                ' The form closes here: the extension download below would fail on the same host.
                Me.Close()
                Exit Sub
            End Try

            ' Shows the last downloaded copy at once, if there is one; the download below rebuilds
            ' the grid again with fresh data.
            If System.IO.File.Exists(ctiLoc & "users2.conf") = True Then
                populateExtensions()

            End If
            dtpFrom.CustomFormat = "dd MMM yyyy hh:mm tt"
            dtpTo.CustomFormat = "dd MMM yyyy hh:mm tt"

            ' The range starts at today's midnight: the date is formatted with a literal 00:00
            ' time and parsed back.
            dtpFrom.Value = CDate(DateTime.Now.ToString("dd MMM yyyy 00:00"))
            ' Formatting to hh:mm tt drops the seconds, so the range ends at the current minute.
            dtpTo.Value = CDate(DateTime.Now.ToString("dd MMM yyyy hh:mm tt"))
            downloadExtensions()
        End If
        
    End Sub

    ''' <summary>
    ''' Makes Asterisk reread its SIP configuration so that an uploaded users.conf takes effect; the
    ''' command output is not used and an error from the command is caught.
    ''' </summary>
    Private Sub reloadSIP()
        Dim result As Integer
        Dim ssh As New SshExec(WELSALIXAdmin3x.varCTISSHIP, WELSALIXAdmin3x.varCTISSHUsername, WELSALIXAdmin3x.varCTISSHPassword)
        ssh.Connect(CInt(WELSALIXAdmin3x.varCTISSHPort))
        Try
            Dim resultString As String = ssh.RunCommand("asterisk -rx 'sip reload'")
        Catch ex As Exception

        End Try
        result = 1
        ssh.Close()

    End Sub
    ''' <summary>
    ''' Copies the server file into both local names: users.conf stays as the base that edits read
    ''' from, and users2.conf is what edits overwrite and the grid reads. Transfer errors are
    ''' caught, which leaves the local files as they were.
    ''' </summary>
    Private Sub downloadExtensions()

        Dim Scp As New Scp(WELSALIXAdmin3x.varCTISSHIP, WELSALIXAdmin3x.varCTISSHUsername, WELSALIXAdmin3x.varCTISSHPassword)
        Scp.Connect(CInt(WELSALIXAdmin3x.varCTISSHPort))
        Try

            Scp.Get("/etc/asterisk/users.conf", ctiLoc & "users.conf")
            Scp.Get("/etc/asterisk/users.conf", ctiLoc & "users2.conf")
            populateExtensions()
        Catch ex As Exception

        End Try

        Scp.Close()
    End Sub

    ''' <summary>
    ''' Overwrites the server's users.conf with the edited users2.conf.
    ''' </summary>
    Private Sub uploadExtensions()

        Dim Scp As New Scp(WELSALIXAdmin3x.varCTISSHIP, WELSALIXAdmin3x.varCTISSHUsername, WELSALIXAdmin3x.varCTISSHPassword)
        Scp.Connect(CInt(WELSALIXAdmin3x.varCTISSHPort))
        Try
            Scp.Put(ctiLoc & "users2.conf", "/etc/asterisk/users.conf")
        Catch ex As Exception

        End Try

        Scp.Close()
    End Sub

    ''' <summary>
    ''' Blocks the chosen extension by putting CTImodified in front of its md5secret value, so the
    ''' stored secret changes; populateExtensions also reads that marker as Blocked.
    ''' </summary>
    Private Sub btnBlock_Click(sender As Object, e As EventArgs) Handles btnBlock.Click
        selectedExtension = dgwExtensions.Item("extensions", dgwExtensions.CurrentRow.Index).Value.ToString
        Dim reader As StreamReader
        Dim writer As StreamWriter
        Dim origianlFileLoc As String
        Dim newFileLoc As String
        Dim wordOfInterest As String
        Dim responseFound As Boolean
        ' Must equal the whole line, so a header with spaces or a comment after it is not matched.
        wordOfInterest = "[" & selectedExtension & "]"
        origianlFileLoc = ctiLoc & "users.conf"
        newFileLoc = ctiLoc & "users2.conf"
        ' Reads the base copy and writes every line to users2.conf, so at most one line differs
        ' between the two files.
        reader = New StreamReader(origianlFileLoc)
        writer = New StreamWriter(newFileLoc, False, System.Text.Encoding.ASCII)
        responseFound = False
        While reader.EndOfStream = False

            Dim line As String = reader.ReadLine
            If line = wordOfInterest Then
                responseFound = True
            End If
            If responseFound = True Then
                ' Only the first md5secret line after the header is changed, and clearing the flag
                ' leaves later sections alone. If the section has none, the next md5secret line in
                ' a later section is changed. Example: "md5secret = abc" becomes "md5secret =
                ' CTImodifiedabc".
                If line.Contains("md5secret") Then
                    ' Needs the exact " = " separator: without it st has one element and st(1)
                    ' throws.
                    Dim st() As String = Split(line, " = ")
                    st(1) = "CTImodified" & st(1)
                    line = st(0) & " = " & st(1)
                    responseFound = False
                End If
            End If


            writer.Write(line)
            ' Lines end with LF only, whatever the local platform's newline is.
            writer.Write(vbLf)
        End While
        reader.Close()
        writer.Close()

        ' The order matters: the grid shows the local edit, the upload puts it on the server, the
        ' reload applies it, and the download makes both local copies match the server again.
        populateExtensions()
        uploadExtensions()

        reloadSIP()
        downloadExtensions()

    End Sub

    ''' <summary>
    ''' Undoes a block by removing every CTImodified from the first md5secret line after the
    ''' extension's header, then runs the same upload, reload and download sequence.
    ''' </summary>
    Private Sub btnUnblock_Click(sender As Object, e As EventArgs) Handles btnUnblock.Click
        selectedExtension = dgwExtensions.Item("extensions", dgwExtensions.CurrentRow.Index).Value.ToString
        Dim reader As StreamReader
        Dim writer As StreamWriter
        Dim origianlFileLoc As String
        Dim newFileLoc As String
        Dim wordOfInterest As String
        Dim responseFound As Boolean
        wordOfInterest = "[" & selectedExtension & "]"
        origianlFileLoc = ctiLoc & "users.conf"
        newFileLoc = ctiLoc & "users2.conf"
        reader = New StreamReader(origianlFileLoc)
        writer = New StreamWriter(newFileLoc)
        responseFound = False

        While reader.EndOfStream = False

            Dim line As String = reader.ReadLine
            If line = wordOfInterest Then
                responseFound = True
            End If
            If responseFound = True Then
                If line.Contains("md5secret") Then
                    line = line.Replace("CTImodified", "")
                    responseFound = False
                End If
            End If


            writer.Write(line)
            writer.Write(vbLf)
        End While
        reader.Close()
        writer.Close()

        populateExtensions()
        uploadExtensions()

        reloadSIP()
        downloadExtensions()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from users2.conf, with one row for each md5secret line found after a
    ''' numeric section header; every row runs its own database query for that extension.
    ''' </summary>
    Private Sub populateExtensions()

        If System.IO.File.Exists(ctiLoc & "users2.conf") = True Then
            dgwExtensions.Rows.Clear()
            dgwExtensions.Columns.Clear()
            dgwExtensions.Columns.Add("extensions", "extensions")
            dgwExtensions.Columns.Add("status", "status")
            dgwExtensions.Columns.Add("duration(room)", "duration(room)")
            dgwExtensions.Columns.Add("duration(out)", "duration(out)")
            dgwExtensions.Columns.Add("charge", "charge")


            Dim reader As StreamReader
            Dim origianlFileLoc As String
            origianlFileLoc = ctiLoc & "users2.conf"

            Dim exts() As Char = {"["c, "]"c}
            reader = New StreamReader(origianlFileLoc)
            Dim currentExt As String = ""

            While reader.EndOfStream = False
                Dim line As String = reader.ReadLine
                If line.Length > 0 Then
                    If line.Substring(0, 1) = "[" Then
                        Dim currExt As String = line.Trim(exts)
                        ' Keeps only all-digit names: "101" gives Val 101, and "101" has the same
                        ' length as the name. "general" gives "0" (length 1 against 7), and "0101"
                        ' gives "101" (3 against 4), so both are skipped.
                        If Val(currExt).ToString.Length = currExt.Length Then
                            currentExt = currExt
                        End If

                    End If

                    ' currentExt keeps the last numeric section name, so an md5secret line under a
                    ' later non-numeric header is listed under that number.
                    If currentExt <> "" And line.Contains("md5secret") Then
                        If line.Contains("CTImodified") Then

                            ' str holds outgoing billed seconds, charge total and in-room seconds,
                            ' in that order.
                            Dim str() As String = Split(getExtensionCallDuration(currentExt), "~~")
                            Dim rows(4) As String
                            rows(0) = currentExt
                            rows(1) = "Blocked"
                            ' In-room seconds shown as minutes and remainder: 125 gives
                            ' Floor(125/60) = 2 and 125 - 120 = 5, which is "2 Min 5 Sec".
                            rows(2) = CStr(Math.Floor(Val(str(2)) / 60)) & " Min " & CStr(Val(str(2)) - (Math.Floor(Val(str(2)) / 60) * 60)) & " Sec"
                            rows(3) = CStr(Math.Floor(Val(str(0)) / 60)) & " Min " & CStr(Val(str(0)) - (Math.Floor(Val(str(0)) / 60) * 60)) & " Sec"
                            ' The summed charge is divided by 10000 for display: 12345 shows as
                            ' "1.23".
                            rows(4) = (Val(str(1)) / 10000).ToString("0.00")
                            dgwExtensions.Rows.Add(rows)
                        Else
                            Dim str() As String = Split(getExtensionCallDuration(currentExt), "~~")
                            Dim rows(4) As String
                            rows(0) = currentExt
                            rows(1) = "Allowed"
                            rows(2) = CStr(Math.Floor(Val(str(2)) / 60)) & " Min " & CStr(Val(str(2)) - (Math.Floor(Val(str(2)) / 60) * 60)) & " Sec"
                            rows(3) = CStr(Math.Floor(Val(str(0)) / 60)) & " Min " & CStr(Val(str(0)) - (Math.Floor(Val(str(0)) / 60) * 60)) & " Sec"
                            rows(4) = (Val(str(1)) / 10000).ToString("0.00")
                            dgwExtensions.Rows.Add(rows)
                        End If
                    End If
                End If
            End While
            reader.Close()

            dgwExtensions.Columns("extensions").HeaderText = "Extensions"
            dgwExtensions.Columns("extensions").Width = 80
            dgwExtensions.Columns("extensions").ReadOnly = True
            dgwExtensions.Columns("status").HeaderText = "Status"
            dgwExtensions.Columns("status").Width = 80
            dgwExtensions.Columns("status").ReadOnly = True
            dgwExtensions.Columns("duration(room)").HeaderText = "Duration(Room)"
            dgwExtensions.Columns("duration(room)").Width = 80
            dgwExtensions.Columns("duration(room)").ReadOnly = True
            dgwExtensions.Columns("duration(out)").HeaderText = "Duration(Out)"
            dgwExtensions.Columns("duration(out)").Width = 80
            dgwExtensions.Columns("duration(out)").ReadOnly = True
            dgwExtensions.Columns("charge").HeaderText = "Charge"
            dgwExtensions.Columns("charge").Width = 80
            dgwExtensions.Columns("charge").ReadOnly = True

            ' Selects the previously chosen extension again, because clearing the rows lost the
            ' selection.
            For i As Integer = 0 To dgwExtensions.RowCount - 1
                If Trim(dgwExtensions.Item("extensions", i).Value.ToString) = selectedExtension Then
                    dgwExtensions.CurrentCell = dgwExtensions.Rows(i).Cells(0)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub dgwExtensions_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgwExtensions.CellClick
        selectedExtension = dgwExtensions.Item("extensions", dgwExtensions.CurrentRow.Index).Value.ToString

    End Sub


    ''' <summary>
    ''' Sums one extension's call records over the picked date range and returns
    ''' "outgoingSeconds~~charge~~inRoomSeconds". If the connection fails, it shows a message and
    ''' returns zeros in the same format.
    ''' </summary>
    Private Function getExtensionCallDuration(extension As String) As String
        Dim mysqlCon As String = ""
        Dim chargedTotal As Decimal = 0
        Dim lineRate As clsCTIRate
        Dim secondsTotal As Int32 = 0
        Dim secondsInRoomFreeOfCharge As Int32 = 0
        mysqlCon = "Database=asteriskcdr;" & "Data Source=" & WELSALIXAdmin3x.varCTImysqlIP & ";" & "Port=" & WELSALIXAdmin3x.varCTImysqlPort & ";" & "User Id=" & WELSALIXAdmin3x.varCTImysqlUserName & ";Password=" & WELSALIXAdmin3x.varCTImysqlPassword
        Dim mySqlConnection1 As New MySql.Data.MySqlClient.MySqlConnection(mysqlCon)
        Try
            mySqlConnection1.Open()
        Catch ex As Exception
            MsgBox("Fail to connect or connection timed out")
            Return "0~~0~~0"
        End Try

        ' The 1=1 lets each optional filter start with "and".
        Dim whereCondition As String = " 1=1 "
        If extension <> "" Then
            whereCondition = whereCondition & " and src =@src"
        End If

        If dtpFrom.Text <> "" Then
            whereCondition = whereCondition & " and (datetime>=@dateFrom"
        End If

        If dtpTo.Text <> "" Then
            whereCondition = whereCondition & " and datetime<=@dateTo)"
        End If
        Dim mySqlComa As New MySqlCommand("select AcctId, datetime, clid, src, dst, dcontext, srctrunk, dstrunk, lastapp, lastdata, duration, billable, disposition, amaflags, calltype, accountcode, uniqueid from cdr where " & whereCondition, mySqlConnection1)
        mySqlComa.Parameters.AddWithValue("@src", extension)
        ' Both bounds are sent as MySQL datetime text with the seconds set to 00.
        mySqlComa.Parameters.AddWithValue("@dateFrom", dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:00"))
        mySqlComa.Parameters.AddWithValue("@dateTo", dtpTo.Value.ToString("yyyy-MM-dd HH:mm:00"))


        Dim resSet As MySqlDataReader = mySqlComa.ExecuteReader()
        While resSet.Read

            Dim destNumber As String = resSet("dst").ToString
            ' Normalises the dialled number before rating: "0060123" becomes "60123", and
            ' "0123456789" becomes "60123456789".
            If destNumber.StartsWith("00", StringComparison.Ordinal) Then
                destNumber = destNumber.Substring(2)  'remove leading "00"
            ElseIf destNumber.StartsWith("0", StringComparison.Ordinal) And Not destNumber.StartsWith("00", StringComparison.Ordinal) Then 'if '0' without '00', auto append '6' for Malaysia
                destNumber = "6" & destNumber
            End If

            Dim currST As String = ""
            ' The length test uses the raw dst, before normalisation. Numbers under 8 characters
            ' add no charge, and their billable seconds go to the in-room total instead of the
            ' outgoing one.
            If resSet("dst").ToString.Length < 8 Then ' when it is internal call or something like *88 for conferencce, or 02 journal
                currST = CStr(0)
                secondsInRoomFreeOfCharge = CInt(secondsInRoomFreeOfCharge + Val(resSet("billable").ToString))
            Else


                lineRate = New clsCTIRate
                ' The rate call gets the normalised number and the billable seconds, and its
                ' "~~"-separated result gives this call's charge in the first field.
                Dim arLineAmount() As String = Split(lineRate.calculateCustomerRate(destNumber, CInt(Val(resSet("billable").ToString))), "~~")
                currST = arLineAmount(0)
                secondsTotal = CInt(secondsTotal + Val(resSet("billable").ToString))
            End If


            ' Val reads the charge text as a number, and text that does not start with a number
            ' counts as 0.
            chargedTotal = CDec(chargedTotal + Val(currST))
        End While
        resSet.Close()
        mySqlConnection1.Close()

        ' The separators are stored as array items, so joining with "" gives, for example,
        ' "300~~12345~~125".
        Dim infor(4) As String
        infor(0) = secondsTotal.ToString
        infor(1) = "~~"
        infor(2) = chargedTotal.ToString
        infor(3) = "~~"
        infor(4) = secondsInRoomFreeOfCharge.ToString

        Return String.Join("", infor)
    End Function


    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        populateExtensions()
    End Sub

    ''' <summary>
    ''' Runs the Asterisk command that lists active channels over a new SSH session; the output is
    ''' kept only in a local variable.
    ''' </summary>
    Private Sub getLineStatus()
        Dim result As Integer
        Dim ssh As New SshExec(WELSALIXAdmin3x.varCTISSHIP, WELSALIXAdmin3x.varCTISSHUsername, WELSALIXAdmin3x.varCTISSHPassword)
        ssh.Connect(CInt(WELSALIXAdmin3x.varCTISSHPort))
        Try
            Dim resultString As String = ssh.RunCommand("asterisk -rx 'core show channels'")
        Catch ex As Exception

        End Try
        result = 1
        ssh.Close()

    End Sub
End Class
