' Holds the inventory-item helpers of clsInventory3x. They load a full item record with its
' prices, stock, image, barcode and item set, count items by code, and draw barcodes in the
' configured format. They also copy images and documents into local folders with an optional
' mirror copy, and look up or maintain item types and sets. Each database method takes commands
' from getCmd, opens their connections and, on the normal path, closes them before returning.
' Every copyPhotoToPOS overload and copyDocumentToPOS ends by calling copyPhotoToExtraBackup, and
' insertItemType checks getItemTypeUUID before inserting.
Imports System.Drawing.Imaging
Imports Zen.Barcode
Imports System.IO
Imports System.Text.RegularExpressions
Imports ixlavel
Partial Class clsInventory3x

    ''' <summary>
    ''' Builds one item from its inventoryitem row, fills price fields from
    ''' getItemPriceSETViaItemUUID and set fields from item_set. Setting supressMsgbox to True skips
    ''' only the image download step; the barcode error box can still appear. If no row matches, the
    ''' loop body never runs and a fresh item with default fields is returned, with itemuuid left
    ''' unset.
    ''' </summary>
    Function getItemViaUUID(ByVal itemuuid As String, ByVal priceuuid As String, Optional ByVal supressMsgbox As Boolean = False) As item
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' A second command on its own connection is needed because the item_set reader is opened
        ' while dr is still open, and a SqlConnection without multiple active result sets allows
        ' only one open reader at a time.
        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        cmd2.Connection.Open()
        Dim returnitem As clsInventory3x.item = New clsInventory3x.item
        Dim dt As DataTable
        ' The COALESCE aliases ending in 2 give fixed defaults for NULL columns. A NULL qty_limit
        ' reads as -1 rather than the 0 Val would give, and CDbl on life_time_qty2 never receives
        ' an empty string. The left joins keep the item even without a barcode setting, unit or
        ' type; those columns then come back as DBNull and ToString yields "".
        cmd.CommandText = "Select i.*, ab.barcode_set_name, ab.barcodeuuid, u.unitname, t.typename, t.typeuuid, coalesce(i.disc_qty_limit, -1) as disc_qty_limit2, coalesce(i.qty_limit, -1) as qty_limit2, coalesce(i.price_type, '') as price_type2, coalesce(i.price_type_amount, 0) as price_type_amount2, coalesce(i.weight_kg, 0) as weight_kg2, coalesce(i.length_m, 0) as length_m2, coalesce(i.height_m, 0) as height_m2, coalesce(i.width_m, 0) as width_m2, coalesce(i.shelf_life, 0) as shelf_life2, coalesce(i.auto_add_serv_by, 0) as auto_add_serv_by2, coalesce(i.auto_get_weight, 0) as auto_get_weight2, coalesce(i.life_time_qty, 0) as life_time_qty2, coalesce(i.daily_qty, 0) as daily_qty2, coalesce(i.must_change_remark, 0) as must_change_remark2, coalesce(i.workmanship, 0) as workmanship2, coalesce(i.video_link, '') as video_link2, coalesce(i.video_duration, 0) as video_duration2, coalesce(i.max_commission_type, '') as max_commission_type2, coalesce(i.block_prepaid, 0) as block_prepaid2, coalesce(i.input_tax_enabled, 0) as input_tax_enabled2, coalesce(i.input_tax_type, '') as input_tax_type2, coalesce(i.input_tax_amount, 0) as input_tax_amount2, coalesce(i.input_tax_code, '') as input_tax_code2, coalesce(i.input_tax_gluuid, '') as input_tax_gluuid2 From inventoryitem i Left Join a_barcode_setting ab On i.usage5unituuid = ab.barcodeuuid Left Join unit u On i.usageunituuid = u.unituuid Left Join itemtype t On i.inventory = t.typeuuid where i.itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()

        ' The price set is fetched once, before the reader loop, for this item, price uuid and the
        ' current WELSALIX3x.locuuid. It runs even when no item row exists.
        dt = getItemPriceSETViaItemUUID(itemuuid, priceuuid, WELSALIX3x.locuuid)

        While dr.Read
            returnitem.name = dr("itemcode").ToString
            returnitem.nickname = dr("nickname").ToString
            returnitem.desc = dr("itemdesc").ToString
            returnitem.categoryuuid = dr("categoryuuid").ToString
            returnitem.category = getItemCatViaUUID(itemuuid)

            returnitem.itemuuid = itemuuid

            ' With no price uuid passed, the field starts empty; any price row read below
            ' overwrites it.
            If priceuuid = "" Then
                returnitem.priceuuid = ""
            End If

            ' Each price row overwrites the same fields, so with several rows the last one wins.
            ' With no rows, price, cost and the other price fields keep the item's defaults.
            For Each itemrow As DataRow In dt.Rows
                returnitem.price = itemrow("price").ToString
                returnitem.priceuuid = itemrow("priceuuid").ToString
                returnitem.costtype = itemrow("costtype").ToString
                returnitem.price_changable = Val(itemrow("pricechangeable").ToString)
                returnitem.price_title = itemrow("price_title").ToString

                ' Only the exact text "Average Cost" computes the cost from getAverageCost at the
                ' current location; any other costtype takes the row's stored cost.
                If returnitem.costtype = "Average Cost" Then
                    returnitem.cost = getAverageCost(returnitem.itemuuid, WELSALIX3x.locuuid)
                Else
                    returnitem.cost = itemrow("cost").ToString
                End If

                returnitem.payment_type = Val(itemrow("payment_type_id").ToString)
                returnitem.recurr_ini_act = itemrow("initiate_actuuid").ToString
                returnitem.recurr_expiry_act = itemrow("expired_actuuid").ToString
                returnitem.recurr_memcat_uuid = itemrow("membercat_uuid").ToString
                returnitem.allCategories = Val(itemrow("allcategory").ToString)
                returnitem.allBranches = Val(itemrow("allbranch").ToString)
                returnitem.salesAgentComm = Val(itemrow("sales_agent_comm_entitle").ToString)
                returnitem.reorder = Val(itemrow("reorder_level").ToString)
                returnitem.max_level = Val(itemrow("max_level").ToString)
                returnitem.min_price = Val(itemrow("min_price").ToString)
            Next

            returnitem.max_commission = Val(dr("max_commission").ToString)
            returnitem.max_commission_type = dr("max_commission_type2").ToString

            ' Val turns empty or non-numeric text into 0. On-hand stock is queried only when
            ' physicalCheck is exactly 1; otherwise it stays 0 and no query runs.
            returnitem.physicalCheck = Val(dr("physicalcheck").ToString)
            returnitem.onhand = 0
            If returnitem.physicalCheck = 1 Then
                returnitem.onhand = getOnHand(itemuuid)
            End If

            returnitem.mfgcode = dr("mfgcode").ToString
            returnitem.serialctrl = Val(dr("serial_ctrl").ToString)
            returnitem.serialctrlOnline = Val(dr("serial_ctrl_online").ToString)
            returnitem.MfgExpiryCtrl = Val(dr("mfg_expiry_ctrl").ToString)
            returnitem.must_change_price = Val(dr("must_change_price").ToString)
            returnitem.must_change_qty = Val(dr("must_change_qty").ToString)
            returnitem.unituuid = dr("usageunituuid").ToString
            returnitem.unitName = dr("unitname").ToString
            returnitem.display = Val(dr("display").ToString)
            returnitem.batch = dr("batch").ToString
            returnitem.tax_code = dr("tax_code").ToString
            returnitem.imgLoc = ""
            ' A NULL path leaves imgLoc as "", which later skips the download step.
            If IsDBNull(dr("inv_imagepath")) = False Then
                returnitem.imgLoc = dr("inv_imagepath").ToString
            End If
            returnitem.pos_sequence = Val(dr("pos_sequence").ToString)
            returnitem.remark = dr("typenote").ToString
            returnitem.itemtype = dr("typename").ToString
            returnitem.itemtypeuuid = dr("typeuuid").ToString
            returnitem.consignment = Val(dr("consignment").ToString)
            returnitem.reloadCredit = Val(dr("standard_price").ToString)
            returnitem.redeemable = Val(dr("redeemable").ToString)
            returnitem.affiliate_model = dr("affiliate_model").ToString

            returnitem.propertiesid = dr("propertiesid").ToString

            returnitem.tax_type = dr("tax_type").ToString
            returnitem.tax_enabled = Val(dr("tax_enabled").ToString)
            ' CDec(Val(...)) converts through Double, so non-numeric text becomes 0 instead of
            ' throwing.
            returnitem.tax_amount = CDec(Val(dr("tax_amount").ToString))

            returnitem.barcodeSetName = dr("barcode_set_name").ToString
            returnitem.barcodeSet = dr("barcodeuuid").ToString
            returnitem.salesgl = dr("salesgl").ToString
            returnitem.purchasegl = dr("purchasegl").ToString
            returnitem.cogsgl = dr("cogsgl").ToString
            returnitem.status = dr("status").ToString
            returnitem.tax_gluuid = dr("tax_gluuid").ToString
            returnitem.itemBtnColour = dr("item_btn_colour").ToString
            returnitem.CustomExpiryCtrl = dr("custom_expiry_ctrl").ToString
            returnitem.customerCheck = Val(dr("customer_check").ToString)
            returnitem.qty_by_time = Val(dr("qty_by_time").ToString)
            returnitem.add_to_locker = Val(dr("add_to_locker").ToString)
            returnitem.auto_pettycash_out = Val(dr("auto_pettycash_out").ToString)

            returnitem.disc_qty_limit = Val(dr("disc_qty_limit2").ToString)
            returnitem.qty_limit = Val(dr("qty_limit2").ToString)
            returnitem.non_profit = Val(dr("non_profit").ToString)
            returnitem.auto_hide = Val(dr("auto_hide").ToString)
            returnitem.options_limit = Val(dr("options_limit").ToString)
            returnitem.must_service_by = Val(dr("must_service_by").ToString)

            returnitem.tourism_tax_enabled = Val(dr("tourism_tax_enabled").ToString)
            returnitem.tourism_tax_type = dr("tourism_tax_type").ToString
            returnitem.tourism_tax_amount = Val(dr("tourism_tax_amount").ToString)
            returnitem.tourism_tax_gluuid = dr("tourism_tax_gluuid").ToString

            returnitem.add_to_locker_days = Val(dr("add_to_locker_days").ToString)

            returnitem.price_type = dr("price_type2").ToString
            returnitem.price_type_amount = Val(dr("price_type_amount2").ToString)

            returnitem.weight_kg = Val(dr("weight_kg2").ToString)
            returnitem.length_m = Val(dr("length_m2").ToString)
            returnitem.height_m = Val(dr("height_m2").ToString)
            returnitem.width_m = Val(dr("width_m2").ToString)
            returnitem.shelf_life = Val(dr("shelf_life2").ToString)
            returnitem.auto_add_serv_by = Val(dr("auto_add_serv_by2").ToString)
            returnitem.auto_get_weight = Val(dr("auto_get_weight2").ToString)
            returnitem.website = dr("website").ToString
            returnitem.life_time_qty = CDbl(dr("life_time_qty2").ToString)
            returnitem.daily_qty = Val(dr("daily_qty2").ToString)
            returnitem.must_change_remark = Val(dr("must_change_remark2").ToString)
            returnitem.workmanship = Val(dr("workmanship2").ToString)
            returnitem.video_link = dr("video_link2").ToString
            returnitem.video_duration = Val(dr("video_duration2").ToString)
            returnitem.block_prepaid = Val(dr("block_prepaid2").ToString)

            returnitem.tax_enabled_input = Val(dr("input_tax_enabled2").ToString)
            returnitem.tax_type_input = dr("input_tax_type2").ToString
            returnitem.tax_code_input = dr("input_tax_code2").ToString
            returnitem.tax_amount_input = CDec(Val(dr("input_tax_amount2").ToString))
            returnitem.tax_gluuid_input = dr("input_tax_gluuid2").ToString

            ' Only the stored text "1" gives uselater = 1; DBNull or any other value gives 0.
            If IsDBNull(dr("uselater")) = False Then
                If dr("uselater") = "1" Then
                    returnitem.uselater = 1
                Else
                    returnitem.uselater = 0
                End If
            Else
                returnitem.uselater = 0
            End If

            ' An empty status, whether NULL or '' in the row, defaults to "Active".
            If returnitem.status = "" Then
                returnitem.status = "Active"
            End If

            ' The image is downloaded only when all four conditions hold: the stored path lacks
            ' "\img\", it is non-empty, messages are not suppressed, and SN3x.getExpiryDate is
            ' later than now. The returned local path is written back through updateImagePath and
            ' onto the item.
            If returnitem.imgLoc.Contains("\img\") = False And returnitem.imgLoc <> "" And supressMsgbox = False And SN3x.getExpiryDate > Now() Then
                Dim newimgloc As String = WELSALIX3x.download_file(WELSALIXAdmin3x.varWELSALIXLink & "API/download_inv_file.php?itemuuid=" & returnitem.itemuuid & "&key=" & WELSALIXAdmin3x.varAPIKey, returnitem.itemuuid, generalImgPath, False)
                WELSALIX3x.updateImagePath(newimgloc, returnitem.itemuuid)
                returnitem.imgLoc = newimgloc
            End If

            returnitem.barcodeImage = Nothing

            ' The barcode is drawn at height 180 with width 10, and the width is used only by the
            ' Code128 branch. On any exception the user sees a message and barcodeImage stays
            ' Nothing.
            If returnitem.mfgcode <> "" Then
                Try
                    returnitem.barcodeImage = returnBarcodeFormatImage(returnitem.mfgcode, 180, 10)
                Catch ex As Exception
                    MsgBox("Invalid characters detected for selected barcode format")
                End Try
            End If

            ' Clearing the parameters keeps @itemuuid from being added twice if the outer loop
            ' runs more than once on the reused cmd2.
            cmd2.CommandText = "Select s.itemsetuuid, s.setname, s.priceuuid,s.status, coalesce(s.item_set_sequence, 0) as item_set_sequence, s.item_set_colour From  item_set s where s.itemuuid = @itemuuid"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@itemuuid", If(returnitem.itemuuid, ""))
            Dim dr2 As SqlClient.SqlDataReader = cmd2.ExecuteReader()
            ' If several sets hold this item, the last row read wins. With none, the set fields
            ' keep their defaults.
            While dr2.Read
                returnitem.itemsetuuid = dr2("itemsetuuid")
                returnitem.setname = dr2("setname")
                returnitem.item_set_colour = dr2("item_set_colour")
                returnitem.item_set_sequence = dr2("item_set_sequence")
                returnitem.set_status = dr2("status")
            End While
            dr2.Close()

        End While
        dr.Close()

        cmd.Connection.Close()
        cmd2.Connection.Close()

        Return returnitem
    End Function


    ''' <summary>
    ''' Counts active, non-deleted items whose code contains itemcode anywhere. Because of the join
    ''' to itemprice, an item with three price rows adds three to the count, and an item with none
    ''' adds one.
    ''' </summary>
    Function getItemCount(ByVal itemcode As String) As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        ' A datedelete before 2000-01-01 counts as not deleted. Rows with offline = 3 or status
        ' 'Inactive' are excluded, while a NULL status is kept. ESCAPE '\' makes backslash the
        ' LIKE escape character.
        cmd.CommandText = "Select count(*) From inventoryitem i Left Join itemprice p On i.itemuuid = p.itemuuid where i.itemcode like N'%" & qualifySQLLike(itemcode) & "%' ESCAPE '\' and (i.datedelete is null or i.datedelete<'2000-01-01') and (i.offline is null or i.offline <> 3) and (i.status <> 'Inactive' or i.status is null);"
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim count As Integer = 0

        Dim obj As Object = cmd.ExecuteScalar()
        If IsDBNull(obj) = False Then
            count = Val(obj)
        End If

        cmd.Connection.Close()

        Return count
    End Function


    ''' <summary>
    ''' Matches only codes starting with itemcode and has no join, so each item counts once: "AB"
    ''' matches "AB1" and "ABC" but not "XAB". The other filters are the same as in getItemCount.
    ''' </summary>
    Function getItemCountUnique(ByVal itemcode As String) As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select count(*) From inventoryitem i where i.itemcode like N'" & qualifySQLLike(itemcode) & "%' ESCAPE '\' and (i.datedelete is null or i.datedelete<'2000-01-01') and (i.offline is null or i.offline <> 3) and (i.status <> 'Inactive' or i.status is null);"
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim count As Integer = 0

        Dim obj As Object = cmd.ExecuteScalar()
        If IsDBNull(obj) = False Then
            count = Val(obj)
        End If

        cmd.Connection.Close()

        Return count
    End Function


    ''' <summary>
    ''' Picks a checksum drawer from WELSALIXAdmin3x.varBarcodeFormat. Any value other than the six
    ''' listed names, including empty, falls through to Code128. barcodeWidth is used only in the
    ''' Code128 branch and only when it is above 0.
    ''' </summary>
    Function returnBarcodeFormatImage(ByVal stringToConvert As String, ByVal barcodeHeight As Integer, Optional ByVal barcodeWidth As Integer = 0) As System.Drawing.Image
        Dim returnImage As System.Drawing.Image = Nothing

        If WELSALIXAdmin3x.varBarcodeFormat = "Code11" Then
            Dim drawer = BarcodeDrawFactory.Code11WithChecksum
            returnImage = drawer.Draw(stringToConvert, barcodeHeight)
        ElseIf WELSALIXAdmin3x.varBarcodeFormat = "Code25" Then
            Dim drawer = BarcodeDrawFactory.Code25InterleavedWithChecksum
            returnImage = drawer.Draw(stringToConvert, barcodeHeight)
        ElseIf WELSALIXAdmin3x.varBarcodeFormat = "Code39" Then
            Dim drawer = BarcodeDrawFactory.Code39WithChecksum
            returnImage = drawer.Draw(stringToConvert, barcodeHeight)
        ElseIf WELSALIXAdmin3x.varBarcodeFormat = "Code93" Then
            Dim drawer = BarcodeDrawFactory.Code93WithChecksum
            returnImage = drawer.Draw(stringToConvert, barcodeHeight)
        ElseIf WELSALIXAdmin3x.varBarcodeFormat = "Ean8" Then
            Dim drawer = BarcodeDrawFactory.CodeEan8WithChecksum
            returnImage = drawer.Draw(stringToConvert, barcodeHeight)
        ElseIf WELSALIXAdmin3x.varBarcodeFormat = "Ean13" Then
            Dim drawer = BarcodeDrawFactory.CodeEan13WithChecksum
            ' A 13-character value is cut to its first 12 characters so the drawer appends its own
            ' check digit: "1234567890128" becomes "123456789012". Other lengths pass unchanged.
            If stringToConvert.Length = 13 Then
                stringToConvert = stringToConvert.Substring(0, 12)
            End If
            returnImage = drawer.Draw(stringToConvert, barcodeHeight)
        Else
            Dim drawer = BarcodeDrawFactory.Code128WithChecksum
            If barcodeWidth > 0 Then
                returnImage = drawer.Draw(stringToConvert, barcodeHeight, barcodeWidth)
            Else
                returnImage = drawer.Draw(stringToConvert, barcodeHeight)
            End If
        End If

        Return returnImage
    End Function

    ''' <summary>
    ''' Loads the file, passes it through resizePhoto with 150, and saves it as JPEG in
    ''' generalImgPath under the original file name, replacing any file of that name. The extension
    ''' is kept, so "logo.png" ends up holding JPEG data. Returns the new full path.
    ''' </summary>
    Function copyPhotoToPOS(ByVal frm_path As String) As String
        Dim location As String = ""
        Dim filename As String
        Dim folder As DirectoryInfo
        folder = New DirectoryInfo(generalImgPath)
        If folder.Exists = False Then
            Directory.CreateDirectory(generalImgPath)
        End If
        filename = Path.GetFileName(frm_path)
        Dim image As System.Drawing.Image = resizePhoto(Drawing.Image.FromFile(frm_path), 150)
        image.Save(generalImgPath & "\" & filename, ImageFormat.Jpeg)
        copyPhotoToExtraBackup(generalImgPath, filename)
        location = generalImgPath & "\" & filename
        Return location
    End Function

    ''' <summary>
    ''' Works like the first overload but writes into toPath, creating it if needed. A width of 0
    ''' keeps the image at its original size.
    ''' </summary>
    Function copyPhotoToPOS(ByVal frm_path As String, ByVal widthpixeldefault_150 As Integer, ByVal toPath As String) As String
        Dim location As String = ""
        Dim filename As String
        Dim folder As DirectoryInfo
        folder = New DirectoryInfo(toPath)
        If folder.Exists = False Then
            Directory.CreateDirectory(toPath)
        End If
        filename = Path.GetFileName(frm_path)
        ' A source already at the destination is returned untouched. Image.FromFile keeps the file
        ' locked while the image lives, so saving over it would fail. The test is an exact string
        ' match, so "C:\Img\a.jpg" and "c:\img\a.jpg" are not treated as the same file.
        If frm_path = toPath & "\" & filename Then Return frm_path
        Dim image As System.Drawing.Image
        If widthpixeldefault_150 = 0 Then
            image = Drawing.Image.FromFile(frm_path)
        Else
            image = resizePhoto(Drawing.Image.FromFile(frm_path), widthpixeldefault_150)
        End If

        image.Save(toPath & "\" & filename, ImageFormat.Jpeg)
        copyPhotoToExtraBackup(toPath, filename)
        location = toPath & "\" & filename
        Return location
    End Function

    ''' <summary>
    ''' Saves an image already in memory, resized through resizePhoto with 150, to generalImgPath
    ''' under the given file name, then mirrors it and returns the full path.
    ''' </summary>
    Function copyPhotoToPOS(ByVal filename As String, ByVal img As Image) As String
        Dim folder As DirectoryInfo
        folder = New DirectoryInfo(generalImgPath)
        If folder.Exists = False Then
            Directory.CreateDirectory(generalImgPath)
        End If
        Dim image As System.Drawing.Image = resizePhoto(img, 150)
        image.Save(generalImgPath & "\" & filename, ImageFormat.Jpeg)
        copyPhotoToExtraBackup(generalImgPath, filename)
        filename = generalImgPath & "\" & filename
        Return filename
    End Function

    ''' <summary>
    ''' An empty filename falls back to the source's own name; otherwise the copy is saved under the
    ''' caller's name. The same-path check uses that final name.
    ''' </summary>
    Public Function copyPhotoToPOS(ByVal frm_path As String, ByVal widthpixeldefault_150 As Integer, ByVal toPath As String, ByVal filename As String) As String
        Dim folder As DirectoryInfo = New DirectoryInfo(toPath)
        If folder.Exists = False Then
            Directory.CreateDirectory(toPath)
        End If
        If filename = "" Then
            filename = Path.GetFileName(frm_path)
        End If
        If frm_path = toPath & "\" & filename Then Return frm_path
        Dim image As System.Drawing.Image
        If widthpixeldefault_150 = 0 Then
            image = Drawing.Image.FromFile(frm_path)
        Else
            image = resizePhoto(Drawing.Image.FromFile(frm_path), widthpixeldefault_150)
        End If
        image.Save(toPath & "\" & filename, ImageFormat.Jpeg)
        copyPhotoToExtraBackup(toPath, filename)
        filename = toPath & "\" & filename
        Return filename
    End Function

    ''' <summary>
    ''' Copies the file bytes unchanged, overwriting any existing file. The same-path early return
    ''' avoids File.Copy onto itself, which throws. Documents are mirrored through the same
    ''' copyPhotoToExtraBackup step as photos.
    ''' </summary>
    Function copyDocumentToPOS(ByVal frm_path As String, ByVal toPath As String) As String
        Dim location As String = ""
        Dim filename As String
        Dim folder As DirectoryInfo
        folder = New DirectoryInfo(toPath)
        If folder.Exists = False Then
            Directory.CreateDirectory(toPath)
        End If
        filename = Path.GetFileName(frm_path)
        If frm_path = toPath & "\" & filename Then Return frm_path
        System.IO.File.Copy(frm_path, toPath & "\" & filename, True)
        copyPhotoToExtraBackup(toPath, filename)
        location = toPath & "\" & filename
        Return location
    End Function

    ''' <summary>
    ''' Mirrors a saved file into the extra backup root only when varExtraBackupImg is True and
    ''' varExtraBackup is non-empty. The target folder comes from fromPath with the
    ''' My.Settings.fileLoc part swapped for the backup root. Any exception is caught and shown in a
    ''' top-most error box instead of being thrown, so the caller's own saved file is kept.
    ''' </summary>
    Public Sub copyPhotoToExtraBackup(ByVal fromPath As String, ByVal filename As String)
        Try
            If WELSALIXAdmin3x.varExtraBackupImg = True And WELSALIXAdmin3x.varExtraBackup <> "" Then
                Dim folder As DirectoryInfo
                Dim regexSubTarget As String = My.Settings.fileLoc
                ' Backslashes are doubled so the setting's separators match literally as a regex
                ' pattern; only backslashes are escaped, and matching ignores case. Example:
                ' fileLoc "C:\POS", fromPath "C:\POS\img" and backup root "D:\Bak" give
                ' "D:\Bak\\img".
                Dim regexSubTarget2 As String = regexSubTarget.Replace("\", "\\")
                Dim targetPath2 As String = Regex.Replace(fromPath, regexSubTarget2, WELSALIXAdmin3x.varExtraBackup & "\", RegexOptions.IgnoreCase)
                folder = New DirectoryInfo(targetPath2)
                If folder.Exists = False Then
                    Directory.CreateDirectory(targetPath2)
                End If
                File.Copy(Path.Combine(fromPath, filename), Path.Combine(targetPath2, filename), True)
            End If
        Catch ex As Exception
            WelsalixOnline.clsTopMostMessageBox.Show("", "Extra backup image copy failed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' COALESCE covers only a NULL column. When no set in companyid has this name, ExecuteScalar
    ''' returns Nothing. If names repeat, the first row returned is used.
    ''' </summary>
    Function getItemSetUUID(ByVal itemSetName As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(itemsetuuid,'') From item_set where companyid=" & companyid & " and setname=@setname"
        cmd.Parameters.AddWithValue("@setname", If(itemSetName, ""))
        Dim itemsetuuid As String = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return itemsetuuid
    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown name. insertItemType's = "" test still treats that as empty,
    ''' because VB string equality treats Nothing as "".
    ''' </summary>
    Function getItemTypeUUID(ByVal itemTypeName As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(typeuuid,'') from itemtype where typename=@typename and companyid=" & companyid
        cmd.Parameters.AddWithValue("@typename", If(itemTypeName, ""))
        Dim typeuuid As String = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return typeuuid
    End Function

    ''' <summary>
    ''' Because of the left join, an item with no type gives "". An item that is not found, or
    ''' belongs to another companyid, gives Nothing.
    ''' </summary>
    Function getItemTypeName(ByVal itemuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(typename,'') from inventoryitem i left join itemtype it on i.inventory = it.typeuuid where itemuuid=@itemuuid and i.companyid=" & companyid
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim typename As String = cmd.ExecuteScalar()
        cmd.Connection.Close()
        Return typename
    End Function

    ''' <summary>
    ''' Inserts a row only when the name is not already found and returns the new uuid. When the
    ''' type already exists it returns "", not the existing uuid. New rows are written with offline
    ''' 1, while updateItemType writes 2.
    ''' </summary>
    Function insertItemType(ByVal itemTypeName As String, ByVal itemTypeColour As String) As String
        Dim itemTypeUUID As String = getItemTypeUUID(itemTypeName)
        Dim itemuuid As String = ""

        If itemTypeUUID = "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            itemuuid = System.Guid.NewGuid.ToString
            cmd.CommandText = "INSERT into itemtype (typeuuid, typename, companyid, item_type_colour, offline) values ('" & itemuuid & "',@typename,'" & WELSALIX3x.companyid & "', @colour, 1)"
            cmd.Parameters.AddWithValue("@typename", If(itemTypeName, ""))
            cmd.Parameters.AddWithValue("@colour", If(itemTypeColour, ""))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If

        Return itemuuid
    End Function

    ''' <summary>
    ''' An empty typeuuid does nothing. Otherwise the row is renamed and recoloured; an unknown uuid
    ''' updates zero rows without any error.
    ''' </summary>
    Sub updateItemType(ByVal itemTypeName As String, ByVal typeuuid As String, ByVal itemTypeColour As String)
        If typeuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update itemtype set typename=@typename, item_type_colour = @colour, offline=2 where typeuuid=@typeuuid"
            cmd.Parameters.AddWithValue("@typename", If(itemTypeName, ""))
            cmd.Parameters.AddWithValue("@colour", If(itemTypeColour, ""))
            cmd.Parameters.AddWithValue("@typeuuid", typeuuid)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

End Class
