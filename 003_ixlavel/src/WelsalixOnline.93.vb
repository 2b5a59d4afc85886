Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' The cloud account's expiry date, as cached encrypted in cex.inf beside the admin file when
    ''' the admin records were imported. No file, or one that cannot be read, gives 1900-01-01, so
    ''' the account counts as expired.
    ''' </summary>
    Public Function expirydate() As Date
        Dim d As Date = New Date(1900, 1, 1)
        Dim des As New WelsalixTripleDes
        Dim s As String = des.ReadFile(adminFileLoc.Replace("oldbad.inf", "") & "cex.inf", "")
        If Not Date.TryParse(s, d) Then d = New Date(1900, 1, 1)
        Return d
    End Function

    ''' <summary>
    ''' True while the online account has not expired, as the service reports it. Any failure counts
    ''' as not active.
    ''' </summary>
    Public Function checkAccountActive(ByRef tLabel As String) As Boolean
        Return get_expirydate() > Now
    End Function

    ''' <summary>
    ''' The address this terminal has as seen by the online service.
    ''' </summary>
    Public Function checkExternalIP() As String
        Dim request As WebRequest = WebRequest.Create(New Uri(varWELSALIXLink & "API/get_ip.php"))
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim bytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length
        Dim os As Stream = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)
        os.Close()
        Dim sr As New StreamReader(request.GetResponse().GetResponseStream())
        Return string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim
    End Function

    ''' <summary>
    ''' Sends the picture of the customer display layout of a branch.
    ''' </summary>
    Public Sub uploadLayoutImg(ByVal branchid_ As String, ByVal path As String)
        SubmitScannedDoc(varWELSALIXLink & "API/upload_layout_img.php?key=" & apikey & "&branchid=" & branchid_, path)
    End Sub

    ''' <summary>
    ''' Writes the time of this sync as the first line of the last-sync file (read by
    ''' clsAdmin3x.getlastSync).
    ''' </summary>
    Public Sub setlastSync(ByVal lastSyncFile As String)
        File.WriteAllText(lastSyncFile, Now.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf)
    End Sub

    ''' <summary>
    ''' Replaces every row of the local table with the service's rows (APIv2/get_[table].php).
    ''' Records are separated by "(^|^)" and fields by "~~", in the order of the table's columns;
    ''' an empty field is stored as NULL. tLabel gets the running record number.
    ''' </summary>
    Private Sub importTable(ByRef tLabel As String, ByVal tableName As String)
        Dim request As WebRequest = WebRequest.Create(New Uri(varWELSALIXLink & "APIv2/get_" & tableName & ".php"))
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim bytes As Byte() = Encoding.ASCII.GetBytes("key=" & apikey)
        request.ContentLength = bytes.Length
        Dim os As Stream = request.GetRequestStream()
        os.Write(bytes, 0, bytes.Length)
        Try
            os.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Dim sr As New StreamReader(request.GetResponse().GetResponseStream())
        Dim get_string As String = string_func_cls.Strip(sr.ReadToEnd().Trim()).Trim
        If get_string = "" Or get_string = "Your account expired." Then Exit Sub
        Dim outp As String = gUnZip_php(get_string)
        If outp = "Authentication failed" Then
            MsgBox(outp)
            Exit Sub
        End If

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The column names come from the local table itself.
        cmd.CommandText = "select * from " & tableName & " where 1 = 0"
        Dim columns As New List(Of String)
        Dim rs As SqlDataReader = cmd.ExecuteReader()
        For i As Integer = 0 To rs.FieldCount - 1
            columns.Add(rs.GetName(i))
        Next
        rs.Close()

        cmd.CommandText = "delete from " & tableName
        cmd.ExecuteNonQuery()

        Dim orgLabel As String = tLabel
        Dim n As Integer = 0
        For Each rec As String In Split(outp, "(^|^)")
            If rec = "" Then Continue For
            Dim f() As String = Split(rec, "~~")
            Dim cols As New List(Of String)
            Dim pars As New List(Of String)
            cmd.Parameters.Clear()
            For i As Integer = 0 To Math.Min(f.Length, columns.Count) - 1
                cols.Add("[" & columns(i) & "]")
                pars.Add("@p" & i)
                cmd.Parameters.AddWithValue("@p" & i, If(f(i) = "", CObj(DBNull.Value), f(i)))
            Next
            cmd.CommandText = "insert into " & tableName & " (" & String.Join(", ", cols) & ") values (" & String.Join(", ", pars) & ")"
            cmd.ExecuteNonQuery()
            n += 1
            tLabel = orgLabel & vbNewLine & n
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Sends the local rows that are new, changed or deleted (offline 1, 2 or 3) to
    ''' APIv2/set_[table].php as "key=..~~column=value" records, 20 to a request, then marks the new
    ''' and changed rows as sent. Dates go as yyyy-MM-dd HH:mm:ss.
    ''' </summary>
    Private Sub uploadTable(ByRef tLabel As String, ByVal tableName As String)
        Dim link As New Uri(varWELSALIXLink & "APIv2/set_" & tableName & ".php")
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select * from " & tableName & " where offline = '1' or offline = '2' or offline = '3';"
        Dim rs As SqlDataReader = cmd.ExecuteReader()
        Dim rlabel As String = tLabel
        Dim count As Integer = 0
        Dim zCount As Integer = 0
        Dim databuf As String = ""
        While rs.Read
            count += 1
            tLabel = rlabel & vbCrLf & count
            If databuf <> "" Then databuf &= "(^|^)"
            databuf &= "key=" & apikey
            For i As Integer = 0 To rs.FieldCount - 1
                Dim v As Object = rs.GetValue(i)
                Dim s As String
                If TypeOf v Is Date Then
                    s = CDate(v).ToString("yyyy-MM-dd HH:mm:ss")
                Else
                    s = v.ToString
                End If
                databuf &= "~~" & rs.GetName(i) & "=" & s
            Next
            zCount += 1
            If zCount = 20 Then
                uploadGZippedData(link, databuf)
                databuf = ""
                zCount = 0
            End If
        End While
        rs.Close()
        If databuf <> "" Then uploadGZippedData(link, databuf)
        cmd.CommandText = "update " & tableName & " set offline = '0' where (offline = '1' or offline = '2')"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    Public Sub importCompanyProp(ByRef tLabel As String)
        importTable(tLabel, "company_prop")
    End Sub

    Public Sub importinvoice(ByRef tLabel As String)
        importTable(tLabel, "invoice")
    End Sub

    Public Sub importInventoryProperties(ByRef tLabel As String)
        importTable(tLabel, "inventoryProperties")
    End Sub

    Public Sub importInventoryPropertiesDetails(ByRef tLabel As String)
        importTable(tLabel, "inventoryProperties_details")
    End Sub

    Public Sub importAffiliateModel(ByRef tLabel As String)
        importTable(tLabel, "affiliate_model")
    End Sub

    Public Sub importAffiliateModelDetail(ByRef tLabel As String)
        importTable(tLabel, "affiliate_model_detail")
    End Sub

    Public Sub uploadAffiliateModelDetail(ByRef tLabel As String)
        uploadTable(tLabel, "affiliate_model_detail")
    End Sub

    Public Sub importvendor_creditmemo(ByRef tLabel As String)
        importTable(tLabel, "vendor_creditmemo")
    End Sub

    Public Sub importvendor_creditmemodtl(ByRef tLabel As String)
        importTable(tLabel, "vendor_creditmemodtl")
    End Sub

    Public Sub importcreditmemoinvitem_ap(ByRef tLabel As String)
        importTable(tLabel, "creditmemoinvitem_ap")
    End Sub

    Public Sub uploadcreditmemo(ByRef tLabel As String)
        uploadTable(tLabel, "creditmemo")
    End Sub

    Public Sub uploadcreditmemo_ap(ByRef tLabel As String)
        uploadTable(tLabel, "creditmemo_ap")
    End Sub

    Public Sub uploadcreditmemodtl(ByRef tLabel As String)
        uploadTable(tLabel, "creditmemodtl")
    End Sub

    Public Sub uploadardebitnote(ByRef tLabel As String)
        uploadTable(tLabel, "ardebitnote")
    End Sub

    Public Sub uploadApdebitnote(ByRef tLabel As String)
        uploadTable(tLabel, "apdebitnote")
    End Sub
End Class
