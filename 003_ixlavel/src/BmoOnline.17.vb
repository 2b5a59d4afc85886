' Synchronizes journal entries, tax-code/GL-account links and a temporary inventory-transaction
' list between the local SQL Server database and a web API rooted at varBMOLink. The upload
' methods read every local row whose offline flag is 1, 2 or 3 and POST each row as its own
' form-encoded body together with apikey. The import methods POST only the key, plus location and
' branch for adjustments. They pass the trimmed reply through gUnZip_php, split it into records on
' "(^|^)" and fields on "~~", then empty the local table and reinsert every record with offline 0,
' so imported rows are not picked up by the next upload. Each method opens a connection on the
' command from getCmd, closes it at the end, and reports progress by rewriting its ByRef label.
Imports System.Data.SqlClient
Partial Public Class WelsalixOnline


    ''' <summary>
    ''' Sends each pending journal entry to set_journal_entry.php, one request per row, while the
    ''' reader stays open on the same connection. The reply is read into ress, but no local offline
    ''' flag is changed here, so the same rows are selected again on the next call.
    ''' </summary>
    Public Sub uploadJournalEntry(ByRef tLabel As String)
        Dim varCountJournalEntry As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dbread As SqlDataReader
        Dim varLabel As String

        ' The URI is built once and reused for every row's request.
        Dim varUri As New System.Uri(varBMOLink & "API/set_journal_entry.php")

        ' Offline is compared with the strings '1', '2' and '3', so rows with 0 or null are
        ' skipped; this includes every row written by importJournalEntry.
        cmd.CommandText = "select * from journal_entry where offline = '1' or offline= '2' or offline = '3';"
        dbread = cmd.ExecuteReader
        Dim s1 As String
        s1 = ""
        varCountJournalEntry = 1
        varLabel = tLabel
        Do While dbread.Read
            ' A new WebRequest is created for every row because a WebRequest object can be sent
            ' only once.
            Dim mrequest As System.Net.WebRequest = System.Net.WebRequest.Create(varUri)
            mrequest.ContentType = "application/x-www-form-urlencoded"
            mrequest.Method = "POST"
            Dim varInserton As String
            Dim varUpdateon As String
            Dim varRefdate As String
            Try
                Dim MyDate As Date
                ' TryParse leaves MyDate at Date.MinValue when the text does not parse, for
                ' example a DBNull column whose ToString is empty, so such a date is sent as year
                ' 1. The Catch fallback runs only if formatting itself throws.
                Date.TryParse(dbread("refdate").ToString, MyDate)
                varRefdate = MyDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varRefdate = "1900-01-01 00:00:00"
            End Try


            Try
                Dim MyDate As Date
                Date.TryParse(dbread("inserton").ToString, MyDate)
                varInserton = MyDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varInserton = "1900-01-01 00:00:00"
            End Try
            Try
                Dim MyDate As Date
                Date.TryParse(dbread("updateon").ToString, MyDate)
                varUpdateon = MyDate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                varUpdateon = "1900-01-01 00:00:00"
            End Try


            ' Values are concatenated as they are, without URL encoding, and ASCII encoding turns
            ' any character outside ASCII into '?'.
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim postByteArray() As Byte = encoding.GetBytes("key=" & apikey & "&jeuuid=" & dbread("jeuuid").ToString & "&companyid=" & dbread("companyid").ToString & "&branchuuid=" & dbread("branchuuid").ToString & "&refno=" & dbread("refno").ToString & "&refdate=" & varRefdate & "&description=" & dbread("description").ToString & "&totalamount=" & dbread("totalamount").ToString & "&tax_rate=" & dbread("tax_rate").ToString & "&tax_type=" & dbread("tax_type").ToString & "&insertby=" & dbread("insertby").ToString & "&inserton=" & varInserton & "&updateby=" & dbread("updateby").ToString & "&updateon=" & varUpdateon & "&refuuid=" & dbread("refuuid").ToString & "&reftype=" & dbread("reftype").ToString & "&jetype_uuid=" & dbread("jetype_uuid").ToString & "&parent_jeuuid=" & dbread("parent_jeuuid").ToString & "&parent_jeno=" & dbread("parent_jeno").ToString & "&offline=" & dbread("offline").ToString)
            Dim postStream As System.IO.Stream = Nothing
            Dim ress As String

            ' A network or HTTP error for this row is swallowed, and the loop moves on to the next
            ' row.
            Try

                mrequest.ContentLength = postByteArray.Length
                postStream = mrequest.GetRequestStream()
                postStream.Write(postByteArray, 0, postByteArray.Length)

                Dim sresponse As System.Net.WebResponse = mrequest.GetResponse()
                Dim postreqreader As New System.IO.StreamReader(sresponse.GetResponseStream())
                ress = string_func_cls.Strip(postreqreader.ReadToEnd().Trim).Trim
            Catch ex As Exception
            End Try
            ' postStream is still Nothing if GetRequestStream failed; Close then throws and its
            ' message is shown in a message box. Otherwise the stream is closed after the response
            ' has been read.
            Try
                postStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Loop
        ' The reader is closed before the connection it shares.
        dbread.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces the whole local journal_entry table with the server's copy, using one POST that
    ''' carries only the key, then a delete-all and a reinsert. It returns early and leaves the
    ''' table untouched when the stripped reply is empty or equals the account-expired message.
    ''' </summary>
    Public Sub importJournalEntry(ByRef tLabel As String)
        Dim varCountJournalEntry As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim varUri As New System.Uri(varBMOLink & "APIv2/get_journal_entry.php")
        Dim mrequest As System.Net.WebRequest = System.Net.WebRequest.Create(varUri)
        mrequest.ContentType = "application/x-www-form-urlencoded"
        mrequest.Method = "POST"
        Dim postByteArray() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        mrequest.ContentLength = postByteArray.Length
        Dim postStream As System.IO.Stream = mrequest.GetRequestStream()
        postStream.Write(postByteArray, 0, postByteArray.Length)
        ' The body has to be complete before GetResponse is called, and closing the stream
        ' completes it.
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' GetResponse throws on a failed request, and nothing in this method catches that.
        Dim sresponse As System.Net.WebResponse = mrequest.GetResponse()
        Dim postreqreader As New System.IO.StreamReader(sresponse.GetResponseStream())
        Dim ress As String


        ' The text is trimmed both before and after string_func_cls.Strip.
        ress = string_func_cls.Strip(postreqreader.ReadToEnd().Trim).Trim
        Dim finalString As String
        ' The unzip runs before the checks below, and those checks test the raw reply ress, not
        ' finalString.
        finalString = gUnZip_php(ress)

        If ress = "" Then
            Exit Sub
        ElseIf ress = "Your account expired." Then
            Exit Sub
        End If
        ' Records are separated by the literal "(^|^)" and fields within a record by "~~". For
        ' example, "a~~b(^|^)c~~d" gives two records of two fields each. A trailing separator
        ' yields an empty item, which the loop skips.
        Dim strSplit As String() = Split(finalString, "(^|^)")

        ' The delete runs before any record is parsed, so a malformed record later in the loop
        ' leaves the table only partly filled.
        cmd.CommandText = "DELETE FROM journal_entry;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO journal_entry (jeid, jeuuid, companyid, branchuuid, refno, refdate, description, totalamount, insertby, inserton, updateby, updateon, tax_rate, tax_type, refuuid, reftype, jetype_uuid, parent_jeuuid, parent_jeno, offline) values (@jeid, @jeuuid, @companyid, @branchuuid, @refno, @refdate, @description, @totalamount, @insertby, @inserton, @updateby, @updateon, @tax_rate, @tax_type, @refuuid, @reftype, @jetype_uuid, @parent_jeuuid, @parent_jeno, @offline)"
        ' Each parameter is declared once with a fixed type and size and then prepared; only the
        ' values change for each record.
        cmd.Parameters.Clear()
        Call t_my_param(cmd, "@jeid", SqlDbType.Int, 0)
        Call t_my_param(cmd, "@jeuuid", SqlDbType.NVarChar, 40)
        Call t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        Call t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 100)
        Call t_my_param(cmd, "@refno", SqlDbType.NVarChar, 255)
        Call t_my_param(cmd, "@refdate", SqlDbType.DateTime, 0)
        Call t_my_param(cmd, "@description", SqlDbType.NVarChar, 255)
        Call t_my_param(cmd, "@totalamount", SqlDbType.Float, 0)
        Call t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        Call t_my_param(cmd, "@inserton", SqlDbType.DateTime, 0)
        Call t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        Call t_my_param(cmd, "@updateon", SqlDbType.DateTime, 0)
        Call t_my_param(cmd, "@tax_rate", SqlDbType.Float, 0)
        Call t_my_param(cmd, "@tax_type", SqlDbType.NVarChar, 50)
        Call t_my_param(cmd, "@refuuid", SqlDbType.NVarChar, 40)
        Call t_my_param(cmd, "@reftype", SqlDbType.NVarChar, 40)
        Call t_my_param(cmd, "@jetype_uuid", SqlDbType.NVarChar, 40)
        Call t_my_param(cmd, "@parent_jeuuid", SqlDbType.NVarChar, 40)
        Call t_my_param(cmd, "@parent_jeno", SqlDbType.NVarChar, 50)
        Call t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()
        varCountJournalEntry = 1
        Dim varLabel As String
        varLabel = tLabel
        For Each item In strSplit
            If item = "" Then
                Continue For
            ElseIf item = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            ' The caller's label becomes its original text, a newline and the 1-based record
            ' number; for a label "X", the first record shows "X", a newline, then "1".
            tLabel = varLabel & vbNewLine & varCountJournalEntry

            varCountJournalEntry = varCountJournalEntry + 1
            ' A record needs at least 19 fields (indexes 0 to 18). With fewer fields, a later
            ' index read throws outside any Try and aborts the import.
            Dim strSplit2 As String() = Split(item, "~~")
            Dim varInserton As String
            Dim varUpdateon As String
            Dim varRefdate As String
            Try
                Dim MyDate As Date
                ' Single quotes are removed before parsing. Text that does not parse leaves
                ' Date.MinValue, which has year 1, so the year check turns it into the 1900-01-01
                ' 00:00:00 default, as it does for any year before 1900.
                Date.TryParse(strSplit2(5).ToString.Replace("'", ""), MyDate)
                If MyDate.Year < 1900 Then
                    varRefdate = "1900-01-01 00:00:00"
                Else
                    varRefdate = MyDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                varRefdate = "1900-01-01 00:00:00"
            End Try


            Try
                Dim MyDate As Date
                Date.TryParse(strSplit2(9).ToString.Replace("'", ""), MyDate)
                If MyDate.Year < 1900 Then
                    varInserton = "1900-01-01 00:00:00"
                Else
                    varInserton = MyDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                varInserton = "1900-01-01 00:00:00"
            End Try
            Try
                Dim MyDate As Date
                Date.TryParse(strSplit2(11).ToString.Replace("'", ""), MyDate)
                If MyDate.Year < 1900 Then
                    varUpdateon = "1900-01-01 00:00:00"
                Else
                    varUpdateon = MyDate.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            Catch ex As Exception
                varUpdateon = "1900-01-01 00:00:00"
            End Try


            ' Val reads the leading number of the text and gives 0 for empty or non-numeric text;
            ' for example, "42abc" gives 42. Numeric fields therefore never raise a parse error
            ' here.
            cmd.Parameters("@jeid").Value = Val(strSplit2(0).ToString)
            cmd.Parameters("@jeuuid").Value = strSplit2(1).ToString
            cmd.Parameters("@companyid").Value = Val(strSplit2(2).ToString)
            cmd.Parameters("@branchuuid").Value = strSplit2(3).ToString
            cmd.Parameters("@refno").Value = strSplit2(4).ToString
            ' The date parameters receive formatted text, which the DateTime parameter converts
            ' when the command executes.
            cmd.Parameters("@refdate").Value = varRefdate
            cmd.Parameters("@description").Value = strSplit2(6).ToString
            cmd.Parameters("@totalamount").Value = Val(strSplit2(7).ToString)
            cmd.Parameters("@insertby").Value = Val(strSplit2(8).ToString)
            cmd.Parameters("@inserton").Value = varInserton
            cmd.Parameters("@updateby").Value = Val(strSplit2(10).ToString)
            cmd.Parameters("@updateon").Value = varUpdateon
            cmd.Parameters("@tax_rate").Value = Val(strSplit2(12).ToString)
            cmd.Parameters("@tax_type").Value = strSplit2(13).ToString
            cmd.Parameters("@refuuid").Value = strSplit2(14).ToString
            cmd.Parameters("@reftype").Value = strSplit2(15).ToString
            cmd.Parameters("@jetype_uuid").Value = strSplit2(16).ToString
            cmd.Parameters("@parent_jeuuid").Value = strSplit2(17).ToString
            cmd.Parameters("@parent_jeno").Value = strSplit2(18).ToString
            ' Every imported row is marked offline 0 whatever the server sent, so
            ' uploadJournalEntry will not resend it.
            cmd.Parameters("@offline").Value = 0


            cmd.ExecuteNonQuery()



        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Uses the same per-row upload pattern as uploadJournalEntry, here for taxcode_glacc rows
    ''' posted to set_taxcode_glacc.php. These rows have no date columns, so every value goes
    ''' straight from the reader into the body.
    ''' </summary>
    Public Sub uploadTaxCodeGLAcc(ByRef tLabel As String)
        Dim varCountTaxCodeGLAcc As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim dbread As SqlDataReader
        Dim varLabel As String

        Dim varUri As New System.Uri(varBMOLink & "API/set_taxcode_glacc.php")

        cmd.CommandText = "select * from taxcode_glacc where offline = '1' or offline= '2' or offline = '3';"
        dbread = cmd.ExecuteReader
        Dim s1 As String
        s1 = ""
        varCountTaxCodeGLAcc = 1
        varLabel = tLabel
        Do While dbread.Read
            Dim mrequest As System.Net.WebRequest = System.Net.WebRequest.Create(varUri)
            mrequest.ContentType = "application/x-www-form-urlencoded"
            mrequest.Method = "POST"
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            ' The column default is read by name through the reader, so it needs no bracket
            ' quoting here, unlike in the INSERT statement in importTaxCodeGLAcc.
            Dim postByteArray() As Byte = encoding.GetBytes("key=" & apikey & "&taxcode_glacc_uuid=" & dbread("taxcode_glacc_uuid").ToString & "&companyid=" & dbread("companyid").ToString & "&listing_type=" & dbread("listing_type").ToString & "&taxcodeuuid=" & dbread("taxcodeuuid").ToString & "&glaccuuid=" & dbread("glaccuuid").ToString & "&type=" & dbread("type").ToString & "&amount=" & dbread("amount").ToString & "&active=" & dbread("active").ToString & "&default=" & dbread("default").ToString & "&claimable=" & dbread("claimable").ToString & "&offline=" & dbread("offline").ToString)
            Dim postStream As System.IO.Stream = Nothing
            Dim ress As String

            Try

                mrequest.ContentLength = postByteArray.Length
                postStream = mrequest.GetRequestStream()
                postStream.Write(postByteArray, 0, postByteArray.Length)

                Dim sresponse As System.Net.WebResponse = mrequest.GetResponse()
                Dim postreqreader As New System.IO.StreamReader(sresponse.GetResponseStream())
                ress = string_func_cls.Strip(postreqreader.ReadToEnd().Trim).Trim
            Catch ex As Exception
            End Try
            Try
                postStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Loop
        dbread.Close()
        cmd.Connection.Close()
    End Sub


    ''' <summary>
    ''' Replaces the local taxcode_glacc table with the server's list, using the same reply format
    ''' and early exits as importJournalEntry. Each record needs at least 11 fields (indexes 0 to
    ''' 10).
    ''' </summary>
    Public Sub importTaxCodeGLAcc(ByRef tLabel As String)
        Dim varCountTaxCodeGLAcc As Integer

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim varUri As New System.Uri(varBMOLink & "APIv2/get_taxcode_glacc.php")
        Dim mrequest As System.Net.WebRequest = System.Net.WebRequest.Create(varUri)
        mrequest.ContentType = "application/x-www-form-urlencoded"
        mrequest.Method = "POST"
        Dim postByteArray() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        mrequest.ContentLength = postByteArray.Length
        Dim postStream As System.IO.Stream = mrequest.GetRequestStream()
        postStream.Write(postByteArray, 0, postByteArray.Length)
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim sresponse As System.Net.WebResponse = mrequest.GetResponse()
        Dim postreqreader As New System.IO.StreamReader(sresponse.GetResponseStream())
        Dim ress As String

        ress = string_func_cls.Strip(postreqreader.ReadToEnd().Trim).Trim

        Dim finalString As String
        finalString = gUnZip_php(ress)
        If ress = "" Then
            Exit Sub
        ElseIf ress = "Your account expired." Then
            Exit Sub
        End If
        Dim strSplit As String() = Split(finalString, "(^|^)")

        cmd.CommandText = "DELETE FROM taxcode_glacc;"
        cmd.ExecuteNonQuery()

        ' default is bracketed because DEFAULT is a reserved word in T-SQL.
        cmd.CommandText = "INSERT INTO taxcode_glacc (taxcode_glacc_id, taxcode_glacc_uuid, companyid, listing_type, taxcodeuuid, glaccuuid, type, amount, active, [default], claimable, offline) values (@taxcode_glacc_id, @taxcode_glacc_uuid, @companyid, @listing_type, @taxcodeuuid, @glaccuuid, @type, @amount, @active, @default, @claimable, @offline)"
        ' t_my_insert rewrites the INSERT text before the parameters are attached, and its result
        ' replaces the command text.
        cmd.CommandText = t_my_insert(cmd.CommandText)
        cmd.Parameters.Clear()
        Call t_my_param( _
            cmd, "@taxcode_glacc_id", SqlDbType.Int, 0)
        Call t_my_param(cmd, "@taxcode_glacc_uuid", SqlDbType.NVarChar, 40)
        Call t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        Call t_my_param(cmd, "@listing_type", SqlDbType.NVarChar, 50)
        Call t_my_param(cmd, "@taxcodeuuid", SqlDbType.NVarChar, 40)
        Call t_my_param(cmd, "@glaccuuid", SqlDbType.NVarChar, 40)
        Call t_my_param(cmd, "@type", SqlDbType.NVarChar, 40)
        Call t_my_param(cmd, "@amount", SqlDbType.Float, 0)
        Call t_my_param(cmd, "@active", SqlDbType.Int, 0)
        Call t_my_param(cmd, "@default", SqlDbType.Int, 0)
        Call t_my_param(cmd, "@claimable", SqlDbType.Int, 0)
        Call t_my_param(cmd, "@offline", SqlDbType.Int, 0)
        cmd.Prepare()
        varCountTaxCodeGLAcc = 1
        Dim varLabel As String
        varLabel = tLabel
        For Each item In strSplit
            If item = "" Then
                Continue For
            ElseIf item = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = varLabel & vbNewLine & varCountTaxCodeGLAcc

            varCountTaxCodeGLAcc = varCountTaxCodeGLAcc + 1
            Dim strSplit2 As String() = Split(item, "~~")

            cmd.Parameters("@taxcode_glacc_id").Value = Val(strSplit2(0).ToString)
            cmd.Parameters("@taxcode_glacc_uuid").Value = strSplit2(1).ToString
            cmd.Parameters("@companyid").Value = Val(strSplit2(2).ToString)
            cmd.Parameters("@listing_type").Value = strSplit2(3).ToString
            cmd.Parameters("@taxcodeuuid").Value = strSplit2(4).ToString
            cmd.Parameters("@glaccuuid").Value = strSplit2(5).ToString
            cmd.Parameters("@type").Value = strSplit2(6).ToString
            cmd.Parameters("@amount").Value = Val(strSplit2(7).ToString)
            cmd.Parameters("@active").Value = Val(strSplit2(8).ToString)
            cmd.Parameters("@default").Value = Val(strSplit2(9).ToString)
            cmd.Parameters("@claimable").Value = Val(strSplit2(10).ToString)
            ' Imported rows get offline 0, which keeps them out of the selection in
            ' uploadTaxCodeGLAcc.
            cmd.Parameters("@offline").Value = 0


            cmd.ExecuteNonQuery()


        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns the pos_headeruuid of a row flagged as the default header whose offline value is not
    ''' '3'; a null offline value also qualifies. COALESCE turns a null uuid into an empty string,
    ''' but when no row matches, ExecuteScalar yields Nothing, so callers can receive Nothing as
    ''' well as "". If several default rows qualify, the first row SQL Server returns is used.
    ''' </summary>
    Public Function getCurrentHeader() As String
        Dim cmd As SqlCommand = getCmd()
        Dim varReturn As String
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(pos_headeruuid,'') from pos_header " & _
            "Where pos_header_default = '1' and (offline != '3' or offline is null);"
        varReturn = ""
        ' A query error is turned into an empty string instead of being raised.
        Try
            varReturn = cmd.ExecuteScalar
        Catch ex As Exception
            varReturn = ""
        End Try

        cmd.Connection.Close()
        Return varReturn
    End Function


    ''' <summary>
    ''' Reloads inventoryitem_transaction_temp with the transaction id and uuid pairs that the
    ''' server returns for the current location and branch. It returns "" on success or on an empty
    ''' reply. It returns the raw reply when that reply is the account-expired message, or when the
    ''' unzipped text is the authentication-failure message, so a non-empty result means nothing was
    ''' loaded.
    ''' </summary>
    Public Function importAdjustmentTemp(ByRef tLabel As String) As String
        Dim varCountJournal As Integer
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The 600-second timeout applies to the delete and to every insert run on this command.
        cmd.CommandTimeout = 600
        Dim varUri As New System.Uri(varBMOLink & "APIv2/get_inventoryitem_transaction_temp.php")
        Dim mrequest As System.Net.WebRequest = System.Net.WebRequest.Create(varUri)
        mrequest.ContentType = "application/x-www-form-urlencoded"
        mrequest.Method = "POST"
        ' Unlike the other imports, this request is narrowed by locuuid and currentBranchUUID.
        Dim postByteArray() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&locuuid=" & locuuid & "&branchuuid=" & currentBranchUUID)
        mrequest.ContentLength = postByteArray.Length
        Dim postStream As System.IO.Stream = mrequest.GetRequestStream()
        postStream.Write(postByteArray, 0, postByteArray.Length)
        Try
            postStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim sresponse As System.Net.WebResponse = mrequest.GetResponse()
        Dim postreqreader As New System.IO.StreamReader(sresponse.GetResponseStream())
        Dim ress As String

        ress = string_func_cls.Strip(postreqreader.ReadToEnd().Trim).Trim

        Dim finalString As String
        finalString = gUnZip_php(ress)
        If ress = "" Then
            Return ""
        ElseIf ress = "Your account expired." Then
            Return ress
        ElseIf finalString = "Authentication failed" Then
            Return ress
        End If
        Dim strSplit As String() = Split(finalString, "(^|^)")

        cmd.CommandText = "DELETE FROM inventoryitem_transaction_temp;"
        cmd.ExecuteNonQuery()

        cmd.CommandText = "INSERT INTO inventoryitem_transaction_temp (transactionid, transactionuuid) values (@transactionid, @transactionuuid)"
        cmd.Parameters.Clear()
        ' The id is sent as BigInt; Val returns a Double, which is converted when the parameter is
        ' sent.
        Call t_my_param( _
            cmd, "@transactionid", SqlDbType.BigInt, 0)
        Call t_my_param(cmd, "@transactionuuid", SqlDbType.NVarChar, 40)
        cmd.Prepare()
        varCountJournal = 1
        Dim varLabel As String
        varLabel = tLabel
        For Each item In strSplit
            If item = "" Then
                Continue For
            ElseIf item = "Your account expired." Then
                MsgBox("Your online account expired, please do not use serial online.")
                Exit For
            End If
            tLabel = varLabel & vbNewLine & varCountJournal

            varCountJournal = varCountJournal + 1
            ' Only the first two fields are used. Extra fields are ignored, and a record with
            ' fewer than two fields throws.
            Dim strSplit2 As String() = Split(item, "~~")

            cmd.Parameters("@transactionid").Value = Val(strSplit2(0).ToString)
            cmd.Parameters("@transactionuuid").Value = strSplit2(1).ToString
            cmd.ExecuteNonQuery()

        Next
        cmd.Connection.Close()

        ' This line is also reached when the loop stopped at an account-expired record, so that
        ' case returns an empty string too.
        Return ""
    End Function

End Class
