' Downloads admin records and inventory locations from a web API through form-encoded POSTs and
' stores them locally. Admin lines arrive with "~~"-separated fields and are rebuilt into
' ";"-joined records. The records are passed through WelsalixDES.Encrypt, saved to adminFileLoc,
' and read back into dicAdminAll before uploadPermission and syncPermission run. The location body
' is passed through gUnZip_php and split on "(^|^)", and its rows replace the whole
' inventorylocation table through one prepared insert. Both importers take tLabel by reference,
' and importLocation writes a running row count into it.
Imports Microsoft.Win32
Imports System.Web
Imports System.Net
Imports System.IO
Imports ixlavel.WelsalixOnline
Imports DPFP
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Returns -1 when any response line cannot be rebuilt, in which case nothing is saved.
    ''' Otherwise it returns 0, even when the server sent nothing and only the failure message box
    ''' was shown.
    ''' </summary>
    Function ImportAdmin(ByRef tLabel As String) As Integer
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse
        Dim reader As StreamReader
        Dim address As Uri
        Dim data As Byte()
        Dim dataStream As Stream
        Dim responseFromServer As String

        Dim sout As String
        Dim WelsalixDES As WelsalixTripleDes
        Dim aryStr() As String
        Dim littlestring As String
        Dim tstr As String

        address = New Uri(varWELSALIXLink & "API/get_admin.php")
        request = System.Net.WebRequest.Create(address)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey & "&branchid=" & branchid)
        ' ContentLength has to equal the body's byte count before the request stream is opened, or
        ' the write at the next step fails.
        request.ContentLength = data.Length

        ' The body has to be written and the stream closed before GetResponse sends the request.
        dataStream = request.GetRequestStream
        dataStream.Write(data, 0, data.Length)

        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        sout = ""
        WelsalixDES = New WelsalixTripleDes
        ' Starting empty lets the first record go in without a leading "~~" separator.
        responseFromServer = ""

        Try
            While (Not reader.EndOfStream)
                sout = reader.ReadLine()
                ' Each response line is one admin, and indices 0 to 21 must exist. A shorter line,
                ' including a blank one, throws inside this Try, so the whole import returns -1.
                aryStr = Split(Trim(sout), "~~")

                ' Records are joined with "~~" and fields with ";", which is the layout
                ' GetAdminContentsDES splits on.
                If responseFromServer = "" Then
                    tstr = ""
                Else
                    tstr = responseFromServer & "~~"
                End If

                littlestring = ""
                Try
                    ' Field 22 is optional, and a line without it stores an empty field in its
                    ' place.
                    littlestring = aryStr(22)
                Catch ex As Exception
                End Try


                ' Each record gets 22 fields plus littlestring, then field 0 again at the end. For
                ' a line "a~~b~~…~~v" with 22 fields, the result is "a;b;…;v;;a". A ";" inside any
                ' field would shift positions when the record is read back.
                responseFromServer = tstr & _
                    aryStr(0) & ";" & _
                    aryStr(1) & ";" & _
                    aryStr(2) & ";" & _
                    aryStr(3) & ";" & _
                    aryStr(4) & ";" & _
                    aryStr(5) & ";" & _
                    aryStr(6) & ";" & _
                    aryStr(7) & ";" & _
                    aryStr(8) & ";" & _
                    aryStr(9) & ";" & _
                    aryStr(10) & ";" & _
                    aryStr(11) & ";" & _
                    aryStr(12) & ";" & _
                    aryStr(13) & ";" & _
                    aryStr(14) & ";" & _
                    aryStr(15) & ";" & _
                    aryStr(16) & ";" & _
                    aryStr(17) & ";" & _
                    aryStr(18) & ";" & _
                    aryStr(19) & ";" & _
                    aryStr(20) & ";" & _
                    aryStr(21) & ";" & _
                    littlestring & ";" & _
                    aryStr(0)
            End While
        Catch ex As Exception
            Return -1
        End Try


        ' This is non-empty only if at least one line was rebuilt, because any failing line has
        ' already returned -1.
        If responseFromServer <> "" Then

            Dim adminFile As New System.IO.FileInfo(adminFileLoc)
            ' The old file is removed first, so the saved content fully replaces it.
            If System.IO.File.Exists(adminFileLoc) = True Then
                adminFile.Delete()
            End If
            WelsalixDES.SaveToFile(WelsalixDES.Encrypt(responseFromServer), adminFileLoc)
            ' dicAdminAll is rebuilt from the file just written, not from the raw response, before
            ' permissions are pushed and synced.
            GetAdminContentsDES()

            uploadPermission(tLabel)
            syncPermission(tLabel)

        Else
            clsTopMostMessageBox.Show("", "Get Admin Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


        Return 0
    End Function

    ''' <summary>
    ''' Reads the admin file and loads dicAdminAll, keyed by each record's lowercased field 0.
    ''' </summary>
    Private Sub GetAdminContentsDES()


        Dim des As New WelsalixTripleDes
        Dim sline As String

        Dim saryID() As String
        Dim sary() As String
        Dim littleString As String
        Dim varstr As String

        sline = des.ReadFile(adminFileLoc, "")
        If sline <> "" Then
            saryID = Split(sline, "~~")

            ' The dictionary is cleared only when the file returned content, so on an empty read
            ' the previous entries stay.
            dicAdminAll.Clear()

            For Each varstr In saryID
                sary = Split(varstr, ";")

                littleString = ""
                Try
                    ' Reading sary(22) first means a record with fewer than 23 fields throws, and
                    ' the empty Catch skips it silently.
                    littleString = ";" & sary(22)
                    ' Keys are lowercased, so records whose field 0 differs only in case collapse,
                    ' and the first one read wins.
                    If dicAdminAll.ContainsKey(sary(0).ToLower) = False Then
                        dicAdminAll.Add(sary(0).ToLower, sary(1) & ";" & _
                            sary(2) & ";" & _
                            sary(3) & ";" & _
                            sary(4) & ";" & _
                            sary(5) & ";" & _
                            sary(6) & ";" & _
                            sary(7) & ";" & _
                            sary(8) & ";" & _
                            sary(9) & ";" & _
                            sary(10) & ";" & _
                            sary(11) & ";" & _
                            sary(12) & ";" & _
                            sary(13) & ";" & _
                            sary(14) & ";" & _
                            sary(15) & ";" & _
                            sary(16) & ";" & _
                            sary(17) & ";" & _
                            sary(18) & ";" & _
                            sary(19) & ";" & _
                            sary(20) & ";" & _
                            sary(21) & ";" & _
                            littleString)
                    End If
                Catch ex As Exception
                End Try

            Next


        Else
            ' This is shown when ReadFile returns an empty string, and dicAdminAll keeps its old
            ' contents.
            clsTopMostMessageBox.Show("", "No admin found in settings.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' There is no declared return type, so it returns Object, and True on both normal exits.
    ''' Network or SQL exceptions are not caught here and propagate to the caller.
    ''' </summary>
    Function importLocation(ByRef tLabel As String)
        Dim request As System.Net.WebRequest
        Dim response As System.Net.WebResponse
        Dim reader As StreamReader
        Dim address As Uri
        Dim data As Byte()
        Dim dataStream As Stream
        Dim responseFromServer As String

        Dim cmd As SqlCommand = getCmd()
        ' The connection is opened before the web call and stays held across it, and every normal
        ' exit closes it.
        cmd.Connection.Open()

        address = New Uri(varWELSALIXLink & "APIv2/get_inv_loc.php")
        request = System.Net.WebRequest.Create(address)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        data = System.Text.Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = data.Length

        dataStream = request.GetRequestStream
        dataStream.Write(data, 0, data.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        response = request.GetResponse()
        reader = New StreamReader(response.GetResponseStream())
        ' The whole body is read at once, passed through Strip, and trimmed again.
        responseFromServer = string_func_cls.Strip(reader.ReadToEnd.Trim).Trim
        Dim unz As String = gUnZip_php(responseFromServer)
        Dim strid() As String = Split(unz, "(^|^)")

        ' An empty body or the expiry text leaves the existing inventorylocation rows untouched.
        If responseFromServer = "" Then
            cmd.Connection.Close()
            Return True
        End If
        If responseFromServer = "Your account expired." Then
            cmd.Connection.Close()
            Return True
        End If

        ' Rows are deleted before any insert, outside a transaction. If a later insert throws, the
        ' table is left holding only the rows inserted so far.
        cmd.CommandText = "DELETE FROM inventorylocation"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "INSERT INTO inventorylocation (branchid, locname, locuuid, companyid, locid, branchuuid, pettycashgluuid, ccgluuid, orgluuid, locadd, locadd2, city, state, postcode, country, webadd, datecreation, datedelete, dateupdate, insertby, updateby, csgluuid, offline) values (@branchid, @locname, @locuuid, @companyid, @locid, @branchuuid, @pettycashgluuid, @ccgluuid, @orgluuid, @locadd, @locadd2, @city, @state, @postcode, @country, @webadd, @datecreation, @datedelete, @dateupdate, @insertby, @updateby, @csgluuid, @offline)"
        ' Parameters are declared once, in column-list order. Prepare needs an explicit size on
        ' each NVarChar parameter.
        cmd.Parameters.Clear()

        '    branchid,     locname,      locuuid,      companyid,      locid,
        '    branchuuid,      pettycashgluuid,      ccgluuid,      orgluuid,      locadd,
        '    locadd2,      city,      STATE,      postcode,      country,
        '    webadd,      datecreation,      datedelete,      dateupdate,      insertby,
        '    updateby,      csgluuid,      offline
        t_my_param(cmd, "@branchid", SqlDbType.Int, 0)
        t_my_param(cmd, "@locname", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@locuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@companyid", SqlDbType.Int, 0)
        t_my_param(cmd, "@locid", SqlDbType.Int, 0)
        t_my_param(cmd, "@branchuuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@pettycashgluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@ccgluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@orgluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@locadd", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@locadd2", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@city", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@state", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@postcode", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@country", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@webadd", SqlDbType.NVarChar, 255)
        t_my_param(cmd, "@datecreation", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@datedelete", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@dateupdate", SqlDbType.DateTime, 0)
        t_my_param(cmd, "@insertby", SqlDbType.Int, 0)
        t_my_param(cmd, "@updateby", SqlDbType.Int, 0)
        t_my_param(cmd, "@csgluuid", SqlDbType.NVarChar, 40)
        t_my_param(cmd, "@offline", SqlDbType.Int, 0)

        cmd.Prepare()

        ' dt keeps the caller's original label, so tLabel always shows that text plus the current
        ' count. On the third row it reads dt, a newline, then "3".
        Dim ctr As Integer = 1
        Dim dt As String = tLabel
        For Each saxx As String In strid
            ' Empty pieces from leading or trailing "(^|^)" delimiters are skipped. An expiry
            ' message inside the body stops all remaining rows.
            If saxx = "" Then
                Continue For
            ElseIf saxx = "Your account expired." Then
                Exit For
            End If

            tLabel = dt & vbNewLine & ctr
            ctr += 1

            ' At least 22 fields, indices 0 to 21, are needed, and a shorter row throws out of the
            ' method.
            Dim sar() As String = Split(saxx, "~~")

            ' Fields 16 to 18 are dates, and single quotes are removed before parseDatetime2
            ' converts them.
            Dim datecreation As String = parseDatetime2(sar(16).ToString.Replace("'", ""))
            Dim datedelete As String = parseDatetime2(sar(17).ToString.Replace("'", ""))
            Dim dateupdate As String = parseDatetime2(sar(18).ToString.Replace("'", ""))

            cmd.Parameters("@branchid").Value = sar(0)
            cmd.Parameters("@locname").Value = sar(1)
            cmd.Parameters("@locuuid").Value = sar(2)
            cmd.Parameters("@companyid").Value = sar(3)
            cmd.Parameters("@locid").Value = sar(4)
            cmd.Parameters("@branchuuid").Value = sar(5)
            cmd.Parameters("@pettycashgluuid").Value = sar(6)
            cmd.Parameters("@ccgluuid").Value = sar(7)
            cmd.Parameters("@orgluuid").Value = sar(8)
            cmd.Parameters("@locadd").Value = sar(9)
            cmd.Parameters("@locadd2").Value = sar(10)
            cmd.Parameters("@city").Value = sar(11)
            cmd.Parameters("@state").Value = sar(12)
            cmd.Parameters("@postcode").Value = sar(13)
            cmd.Parameters("@country").Value = sar(14)
            cmd.Parameters("@webadd").Value = sar(15)
            cmd.Parameters("@datecreation").Value = datecreation
            cmd.Parameters("@datedelete").Value = datedelete
            cmd.Parameters("@dateupdate").Value = dateupdate
            ' Val reads only leading numeric text, so "12ab" gives 12 and "" gives 0.
            cmd.Parameters("@insertby").Value = Val(sar(19))
            cmd.Parameters("@updateby").Value = Val(sar(20))
            cmd.Parameters("@csgluuid").Value = sar(21)
            ' Every downloaded row is stored with offline set to 0.
            cmd.Parameters("@offline").Value = 0

            cmd.ExecuteNonQuery()

        Next

        cmd.Connection.Close()
        Return True

    End Function


End Class
