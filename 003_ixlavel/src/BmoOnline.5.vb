' Downloads the item list from the online service and replaces the local inventoryitem table with
' it. importItem posts the API key and location id, passes the reply through string_func_cls.Strip
' and gUnZip_php, splits it into records and fields, normalises the flag and date fields, and
' inserts each record with one prepared parameterised command. The caller's tLabel is rewritten on
' every record as a running row count, so a caller that shows it can display progress.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports DevExpress.XtraEditors

Partial Public Class WelsalixOnline

    ''' <summary>
    ''' Every path that returns gives -1, whether the download was rejected or all rows were
    ''' inserted, so the result does not signal success. Errors from getCmd, the request setup or
    ''' writing the body happen before the Try and reach the caller; errors after that are shown in
    ''' a message box and swallowed.
    ''' </summary>
    Public Function importItem(ByRef tLabel As String) As Integer
        ' One command object serves both the DELETE and the prepared INSERT, and its connection is
        ' opened and closed inside this method.
        Dim sSQLCmd As Data.SqlClient.SqlCommand = getCmd()

        Dim sResult As String
        Dim url As String = varBMOLink & "APIv2/get_item.php"
        Dim req As WebRequest = WebRequest.Create(url)
        req.ContentType = "application/x-www-form-urlencoded"
        req.Method = "POST"

        ' The body is URL-encoded form data encoded as ASCII, and ContentLength is set from that
        ' byte count before the stream is opened. The key and locuuid are joined as they stand,
        ' without escaping.
        Dim mydata As String = "key=" & Me.apikey & "&locuuid=" & locuuid
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(mydata)
        req.ContentLength = bytes.Length
        Dim os As Stream = req.GetRequestStream()
        os.Write(bytes, 0, bytes.Length) ' Push it out there

        Try
            ' The request stream must be closed before GetResponse so the body is complete when
            ' the response is read.
            os.Close()
            Dim resp As WebResponse = req.GetResponse()

            Dim sr As StreamReader = New StreamReader(resp.GetResponseStream())
            ' The reply is stripped and trimmed before decoding. b keeps the raw text for the
            ' checks below, while sResult holds the gUnZip_php output that is split into records.
            Dim b As String = string_func_cls.Strip(sr.ReadToEnd().Trim)
            b = b.Trim
            sResult = gUnZip_php(b)
            ' The empty and expired-account tests look at the raw reply b, not at the decoded
            ' sResult. Either case returns before the table is touched, so local items survive a
            ' rejected download.
            If b = "" Or b = "Your account expired." Then
                Return -1
            End If
            sSQLCmd.Connection.Open()
            ' All existing items are deleted before any insert, and no transaction wraps the two
            ' steps. If a later record fails, the table keeps only the rows inserted before the
            ' failure.
            sSQLCmd.CommandText = "DELETE FROM inventoryitem"
            sSQLCmd.ExecuteNonQuery()

            Dim iLoop As Integer = 0
            ' Records are separated by the literal "(^|^)". A trailing separator gives an empty
            ' last element, which the loop skips.
            Dim s_line As String() = Split(sResult, "(^|^)", -1, CompareMethod.Binary)

            sSQLCmd.CommandText = "INSERT INTO inventoryitem (itemcode, companyid,  itemuuid, itemdesc,serial_ctrl, on_demand,  force_remark, API, inventory, service_charge_enable, service_charge_by, service_charge, mfgcode, datedelete, usageunituuid,  categoryuuid,partial_delivery,  force_serial_inv, force_serial_cs, itemid, consignment, asset, physicalcheck, usageqty, display,inv_imagepath,pos_sequence,tax_type, tax_enabled, tax_amount,activate_member,membership_cat_uuid, typenote,usage5unituuid,standard_price,redeemable, affiliate_model,propertiesid, mfg_expiry_ctrl, custom_expiry_ctrl, must_change_price, batch, serial_ctrl_online, offline, tax_code, datecreation, dateupdate, salesgl, purchasegl, cogsgl, tax_gluuid, item_btn_colour) values (@itemcode, @companyid,  @itemuuid, @itemdesc,@serial_ctrl, @on_demand,  @force_remark, @API,  @inventory, @service_charge_enable,  @service_charge_by, @service_charge,  @mfgcode,@datedelete, @usageunituuid,  @categoryuuid, @partial_delivery,  @force_serial_inv,@force_serial_cs, @itemid, @consignment, @asset, @physicalcheck, @usageqty,@display,@inv_imagepath,@pos_sequence,@tax_type,@tax_enabled,@tax_amount,@activate_member,@membership_cat_uuid,@typenote,@usage5unituuid,@standard_price,@redeemable,@affiliate_model,@propertiesid, @mfg_expiry_ctrl, @custom_expiry_ctrl, @must_change_price, @batch, @serial_ctrl_online, @offline, @tax_code, @datecreation, @dateupdate, @salesgl, @purchasegl, @cogsgl, @tax_gluuid, @item_btn_colour)"
            ' Parameters from any earlier use of the command are cleared, so the prepared INSERT
            ' carries only the set declared below. Each variable-length parameter is given a size,
            ' which SqlCommand.Prepare requires.
            sSQLCmd.Parameters.Clear()
            t_my_param(sSQLCmd, "@itemcode", SqlDbType.NVarChar, 255)
            t_my_param(sSQLCmd, "@companyid", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@itemuuid", SqlDbType.NVarChar, 255)
            t_my_param(sSQLCmd, "@itemdesc", SqlDbType.NVarChar, 255)
            t_my_param(sSQLCmd, "@serial_ctrl", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@on_demand", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@force_remark", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@API", SqlDbType.NVarChar, 255)
            t_my_param(sSQLCmd, "@inventory", SqlDbType.NVarChar, 40)
            t_my_param(sSQLCmd, "@service_charge_enable", SqlDbType.NVarChar, 1)
            t_my_param(sSQLCmd, "@service_charge_by", SqlDbType.NVarChar, 50)
            t_my_param(sSQLCmd, "@service_charge", SqlDbType.Float, 0)
            t_my_param(sSQLCmd, "@mfgcode", SqlDbType.NVarChar, 100)
            t_my_param(sSQLCmd, "@datedelete", SqlDbType.DateTime, 0)
            t_my_param(sSQLCmd, "@usageunituuid", SqlDbType.NVarChar, 40)
            t_my_param(sSQLCmd, "@categoryuuid", SqlDbType.NVarChar, 255)
            t_my_param(sSQLCmd, "@partial_delivery", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@force_serial_inv", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@force_serial_cs", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@itemid", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@consignment", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@asset", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@physicalcheck", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@usageqty", SqlDbType.Float, 0)
            t_my_param(sSQLCmd, "@display", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@inv_imagepath", SqlDbType.NVarChar, 255)
            t_my_param(sSQLCmd, "@pos_sequence", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@tax_type", SqlDbType.NVarChar, 20)
            t_my_param(sSQLCmd, "@tax_enabled", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@tax_amount", SqlDbType.Float, 0)
            t_my_param(sSQLCmd, "@activate_member", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@membership_cat_uuid", SqlDbType.NVarChar, 40)
            t_my_param(sSQLCmd, "@typenote", SqlDbType.NVarChar, 255)
            t_my_param(sSQLCmd, "@usage5unituuid", SqlDbType.NVarChar, 100)
            t_my_param(sSQLCmd, "@standard_price", SqlDbType.Float, 0)
            t_my_param(sSQLCmd, "@redeemable", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@affiliate_model", SqlDbType.NVarChar, 40)
            t_my_param(sSQLCmd, "@propertiesid", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@mfg_expiry_ctrl", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@custom_expiry_ctrl", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@must_change_price", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@batch", SqlDbType.NVarChar, 40)
            t_my_param(sSQLCmd, "@serial_ctrl_online", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@offline", SqlDbType.Int, 0)
            t_my_param(sSQLCmd, "@tax_code", SqlDbType.NVarChar, 50)
            t_my_param(sSQLCmd, "@datecreation", SqlDbType.DateTime, 0)
            t_my_param(sSQLCmd, "@dateupdate", SqlDbType.DateTime, 0)
            t_my_param(sSQLCmd, "@salesgl", SqlDbType.NVarChar, 40)
            t_my_param(sSQLCmd, "@purchasegl", SqlDbType.NVarChar, 40)
            t_my_param(sSQLCmd, "@cogsgl", SqlDbType.NVarChar, 40)
            t_my_param(sSQLCmd, "@tax_gluuid", SqlDbType.NVarChar, 40)
            t_my_param(sSQLCmd, "@item_btn_colour", SqlDbType.NVarChar, 50)
            ' The command is prepared once and reused for every record; only the parameter values
            ' change per row.
            sSQLCmd.Prepare()

            Dim ss_line As String
            Dim varConsignment As String
            Dim varAsset As String
            Dim varPhysicalCheck As String
            Dim varDisplay As String
            Dim varRedeemable As String
            Dim varDateDelete As String
            Dim varDateCreate As String
            Dim varDateUpdate As String
            Dim myDt As DateTime
            iLoop = 1
            ' The caller's original label is saved so each pass writes the original text plus one
            ' counter, rather than appending counters onto each other.
            Dim tX As String = tLabel
            For Each ss_line In s_line
                ' Blank records are skipped without advancing the counter. An expired-account
                ' marker inside the data ends the import, keeping only the rows already inserted.
                If ss_line = "" Then
                    Continue For
                ElseIf ss_line = "Your account expired." Then
                    Exit For
                End If
                ' Because tLabel is ByRef, the caller sees the original text, a new line and the
                ' 1-based number of the record being processed. For example, the third non-empty
                ' record sets it to the label followed by "3".
                tLabel = tX & vbNewLine & iLoop
                iLoop += 1
                ' Fields are separated by "~~" and read by fixed position. A record with fewer
                ' than 51 fields throws on the first missing index; the outer Catch then shows the
                ' message and stops the import.
                Dim ss_datax() As String = Split(ss_line, "~~", -1, CompareMethod.Binary)
                varConsignment = ""
                varAsset = ""
                varPhysicalCheck = ""
                varDisplay = ""
                varRedeemable = ""
                ' Flag fields at positions 22, 23, 24, 26 and 37 become "1" only when, with single
                ' quotes removed, they read exactly "True" or "1". For example, "'True'" gives
                ' "1", while "true", "yes" or "" give "0", because the comparison is
                ' case-sensitive.
                If ss_datax(22).ToString.Replace("'", "") = "True" Or ss_datax(22).ToString.Replace("'", "") = "1" Then
                    varConsignment = "1"
                Else
                    varConsignment = "0"
                End If
                If ss_datax(23).ToString.Replace("'", "") = "True" Or ss_datax(23).ToString.Replace("'", "") = "1" Then
                    varAsset = "1"
                Else
                    varAsset = "0"
                End If
                If ss_datax(24).ToString.Replace("'", "") = "True" Or ss_datax(24).ToString.Replace("'", "") = "1" Then
                    varPhysicalCheck = "1"
                Else
                    varPhysicalCheck = "0"
                End If
                If ss_datax(26).ToString.Replace("'", "") = "True" Or ss_datax(26).ToString.Replace("'", "") = "1" Then
                    varDisplay = "1"
                Else
                    varDisplay = "0"
                End If
                If ss_datax(37).ToString.Replace("'", "") = "True" Or ss_datax(37).ToString.Replace("'", "") = "1" Then
                    varRedeemable = "1"
                Else
                    varRedeemable = "0"
                End If
                Try
                    ' TryParse is not checked. On failure it sets myDt to DateTime.MinValue (year
                    ' 1), so the year test below turns unparseable text into the 1900 fallback.
                    ' Any year before 1900 also gets the fallback.
                    DateTime.TryParse(ss_datax(15).ToString.Replace("'", ""), myDt)
                    If myDt.Year < 1900 Then
                        varDateDelete = "1900-01-01 00:00:00"
                    Else
                        ' Dates are passed as "yyyy-MM-dd HH:mm:ss" text and converted by the
                        ' DateTime parameter. The same pattern is used for the creation and update
                        ' dates at positions 46 and 47.
                        varDateDelete = myDt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    varDateDelete = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(ss_datax(46).ToString.Replace("'", ""), myDt)
                    If myDt.Year < 1900 Then
                        varDateCreate = "1900-01-01 00:00:00"
                    Else
                        varDateCreate = myDt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    varDateCreate = "1900-01-01 00:00:00"
                End Try

                Try
                    DateTime.TryParse(ss_datax(47).ToString.Replace("'", ""), myDt)
                    If myDt.Year < 1900 Then
                        varDateUpdate = "1900-01-01 00:00:00"
                    Else
                        varDateUpdate = myDt.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                Catch ex As Exception
                    varDateUpdate = "1900-01-01 00:00:00"
                End Try

                ' The item code, description, tax code and GL fields keep any single quotes. Most
                ' other text fields have quotes removed before assignment.
                sSQLCmd.Parameters("@itemcode").Value = ss_datax(0).ToString
                ' Numeric columns receive strings here, and SqlClient converts them when the
                ' command executes. Text that is not a valid number makes ExecuteNonQuery throw,
                ' which ends the import through the outer Catch.
                sSQLCmd.Parameters("@companyid").Value = ss_datax(1).ToString.Replace("'", "")
                sSQLCmd.Parameters("@itemuuid").Value = ss_datax(2).ToString.Replace("'", "")
                sSQLCmd.Parameters("@itemdesc").Value = ss_datax(4).ToString
                sSQLCmd.Parameters("@serial_ctrl").Value = ss_datax(5).ToString.Replace("'", "")
                sSQLCmd.Parameters("@on_demand").Value = ss_datax(6).ToString.Replace("'", "")
                sSQLCmd.Parameters("@force_remark").Value = ss_datax(7).ToString.Replace("'", "")
                sSQLCmd.Parameters("@API").Value = ss_datax(8).ToString.Replace("'", "")
                sSQLCmd.Parameters("@inventory").Value = ss_datax(9).ToString.Replace("'", "")
                sSQLCmd.Parameters("@service_charge_enable").Value = ss_datax(10).ToString.Replace("'", "")
                sSQLCmd.Parameters("@service_charge_by").Value = ss_datax(11).ToString.Replace("'", "")
                sSQLCmd.Parameters("@service_charge").Value = ss_datax(12).ToString.Replace("'", "")
                sSQLCmd.Parameters("@mfgcode").Value = ss_datax(13).ToString.Replace("'", "")
                sSQLCmd.Parameters("@datedelete").Value = varDateDelete
                sSQLCmd.Parameters("@usageunituuid").Value = ss_datax(16).ToString.Replace("'", "")
                sSQLCmd.Parameters("@categoryuuid").Value = ss_datax(17).ToString.Replace("'", "")
                sSQLCmd.Parameters("@partial_delivery").Value = ss_datax(18).ToString.Replace("'", "")
                sSQLCmd.Parameters("@force_serial_inv").Value = ss_datax(19).ToString.Replace("'", "")
                sSQLCmd.Parameters("@force_serial_cs").Value = ss_datax(20).ToString.Replace("'", "")
                sSQLCmd.Parameters("@itemid").Value = ss_datax(21).ToString.Replace("'", "")
                sSQLCmd.Parameters("@consignment").Value = varConsignment
                sSQLCmd.Parameters("@asset").Value = varAsset
                sSQLCmd.Parameters("@physicalcheck").Value = varPhysicalCheck
                sSQLCmd.Parameters("@usageqty").Value = ss_datax(25).ToString.Replace("'", "")
                sSQLCmd.Parameters("@display").Value = varDisplay
                sSQLCmd.Parameters("@inv_imagepath").Value = ss_datax(27).ToString.Replace("'", "")
                sSQLCmd.Parameters("@pos_sequence").Value = ss_datax(28).ToString.Replace("'", "")
                sSQLCmd.Parameters("@tax_type").Value = ss_datax(29).ToString.Replace("'", "")
                sSQLCmd.Parameters("@tax_enabled").Value = ss_datax(30).ToString.Replace("'", "")
                sSQLCmd.Parameters("@tax_amount").Value = ss_datax(31).ToString.Replace("'", "")
                sSQLCmd.Parameters("@activate_member").Value = ss_datax(32).ToString.Replace("'", "")
                sSQLCmd.Parameters("@membership_cat_uuid").Value = ss_datax(33).ToString.Replace("'", "")
                sSQLCmd.Parameters("@typenote").Value = ss_datax(34).ToString.Replace("'", "")
                sSQLCmd.Parameters("@usage5unituuid").Value = ss_datax(35).ToString.Replace("'", "")
                sSQLCmd.Parameters("@standard_price").Value = ss_datax(36).ToString.Replace("'", "")
                sSQLCmd.Parameters("@redeemable").Value = varRedeemable
                sSQLCmd.Parameters("@affiliate_model").Value = ss_datax(38).ToString.Replace("'", "")
                sSQLCmd.Parameters("@propertiesid").Value = ss_datax(39).ToString.Replace("'", "")
                ' Val reads the leading numeric part and gives 0 when there is none, so these four
                ' control fields cannot fail conversion. For example, "1abc" gives 1 and "" gives
                ' 0.
                sSQLCmd.Parameters("@mfg_expiry_ctrl").Value = Val(ss_datax(40).ToString)
                sSQLCmd.Parameters("@custom_expiry_ctrl").Value = Val(ss_datax(41).ToString)
                sSQLCmd.Parameters("@must_change_price").Value = Val(ss_datax(42).ToString)
                sSQLCmd.Parameters("@batch").Value = ss_datax(43).ToString.Replace("'", "")
                sSQLCmd.Parameters("@serial_ctrl_online").Value = Val(ss_datax(44).ToString)
                sSQLCmd.Parameters("@tax_code").Value = ss_datax(45).ToString
                sSQLCmd.Parameters("@datecreation").Value = varDateCreate
                sSQLCmd.Parameters("@dateupdate").Value = varDateUpdate
                sSQLCmd.Parameters("@salesgl").Value = ss_datax(48).ToString
                sSQLCmd.Parameters("@purchasegl").Value = ss_datax(49).ToString
                sSQLCmd.Parameters("@cogsgl").Value = ss_datax(50).ToString
                ' Every downloaded item is stored with offline set to 0 regardless of the received
                ' data.
                sSQLCmd.Parameters("@offline").Value = 0
                sSQLCmd.ExecuteNonQuery()
            Next
            ' The connection is closed on the normal path and also in the Catch; closing a
            ' connection that never opened does not raise an error.
            sSQLCmd.Connection.Close()
        Catch ex As Exception
            ' The error text is only shown to the user. Rows already deleted or inserted stay as
            ' they are, and the method still returns -1.
            MsgBox(ex.Message)
            sSQLCmd.Connection.Close()
        End Try

        Return -1
    End Function
End Class
