' Holds local settings for clsAdmin3x_local: enums for grouping, logout timing, prepaid-credit
' refunds and module codes, and helpers that read saved printer settings, the branch expiry
' record, the current attendance station and the last-sync line. Printer settings are stored one
' per .vxd file under SettingLoc and read back with BinaryFormatter through PrinterSettingsBinder,
' which limits the types that can be rebuilt. The branch expiry moves in two steps.
' syncBranchExpiry downloads encrypted text and passes its bytes to setBranchExpiryDate to store,
' and getBranchExpiryDate later decrypts the stored bytes with the same TripleDES settings. Most
' readers swallow failures and return Nothing or an empty string, so callers must treat those
' results as "not set".
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography

Partial Public Class clsAdmin3x_local

#Region "Local settings"

    Public Enum dtlGroup
        group
        one
    End Enum

    ''' <summary>
    ''' resetLogoutTimer turns each member into a logoutTimer value: hour1, min30, min15 and min5
    ''' become second counts, and manually, everytrans and everypayment become negative codes.
    ''' </summary>
    Public Enum logout
        manually
        hour1
        min30
        min15
        min5
        everytrans
        everypayment
    End Enum

    Public Enum PrepaidCredit_refund
        allow
        not_allow
        refund_0
        prompt
    End Enum


    ''' <summary>
    ''' Members take implicit values in declaration order starting at 0 (HRM = 0 through PKIOSK =
    ''' 17), so inserting or reordering members shifts every later value.
    ''' </summary>
    Enum welsalixModule
        HRM
        INV
        POS
        ISK
        CLK
        CRM
        QUE_NUM
        QUE_MNG
        QUE_KITCHEN
        QUE_DIS
        CTI
        ACC
        BAR
        KIT
        WORKSHOP
        CRONJOB
        OKIOSK
        PKIOSK
    End Enum



#End Region

    ''' <summary>
    ''' Limits what BinaryFormatter may construct when the printer getters deserialize a .vxd file.
    ''' </summary>
    Private Class PrinterSettingsBinder
        Inherits Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' Type.GetType needs the assembly-qualified form, so the type and assembly names are
            ' joined with a comma; an unknown type yields Nothing and falls through to the throw.
            Dim t As Type = Type.GetType(typeName & ", " & assemblyName)
            ' AndAlso binds tighter than OrElse, so the last test means "an array of primitives";
            ' for example Byte() passes, while String() is rejected because String is not
            ' primitive.
            If t IsNot Nothing AndAlso (t.Namespace = "System.Drawing.Printing" OrElse t.IsPrimitive OrElse t Is GetType(String) OrElse t.IsArray AndAlso t.GetElementType().IsPrimitive) Then
                Return t
            End If
            ' Throwing stops Deserialize, and each printer getter catches this and returns
            ' Nothing.
            Throw New Runtime.Serialization.SerializationException("Unexpected type: " & typeName)
        End Function
    End Class

    ''' <summary>
    ''' Values are in seconds (hour1 gives 60 × 60 = 3600); a value matching no branch, such as an
    ''' integer cast to logout, leaves logoutTimer unchanged.
    ''' </summary>
    Public Sub resetLogoutTimer(ByVal logTimer As logout)
        If logTimer = logout.everytrans Then
            WELSALIXAdmin3x.logoutTimer = -1
        ElseIf logTimer = logout.hour1 Then
            WELSALIXAdmin3x.logoutTimer = 3600
        ElseIf logTimer = logout.manually Then
            WELSALIXAdmin3x.logoutTimer = -2
        ElseIf logTimer = logout.min15 Then
            WELSALIXAdmin3x.logoutTimer = 900
        ElseIf logTimer = logout.min30 Then
            WELSALIXAdmin3x.logoutTimer = 1800
        ElseIf logTimer = logout.min5 Then
            WELSALIXAdmin3x.logoutTimer = 300
        ElseIf logTimer = logout.everypayment Then
            WELSALIXAdmin3x.logoutTimer = -3
        End If
    End Sub

    Public Function syncBranchExpiry() As String
        syncBranchExpiry = ""
        ' The Uri and WebRequest are built outside the Try, so a malformed base link throws to the
        ' caller instead of returning an empty string.
        Dim full_url As New Uri(WELSALIXAdmin3x.varWELSALIXLink & "offlinepos_bex.php?branchid=" & varBranchID)
        Dim idxRequest As WebRequest = WebRequest.Create(full_url)
        Try
            Dim idxResponse As WebResponse = idxRequest.GetResponse()
            Dim idxReader As New IO.StreamReader(idxResponse.GetResponseStream())
            ' Trim and Strip run before conversion, so surrounding whitespace in the response
            ' never reaches StringToByteArray.
            Dim outRead As String = Trim(Strip(idxReader.ReadToEnd().Trim()))

            ' Key and IV must match those in getBranchExpiryDate, because the bytes stored below
            ' are decrypted there with these settings.
            Dim Key() As Byte = Text.ASCIIEncoding.ASCII.GetBytes("<TRIPLEDES-KEY-24-BYTES>")
            Dim IV() As Byte = Text.ASCIIEncoding.ASCII.GetBytes("IV--HERE")
            ' The response text is converted into an array of bytes.
            Dim arrBenar() As Byte = StringToByteArray(outRead)
            Dim arrDecrypt(0) As Byte
            ' Make instance of TripleDES service provider
            Dim des As TripleDES = TripleDES.Create()
            ' Provide the service provider the 
            ' initialization vector (IV) and a key
            des.IV = IV
            des.Key = Key

            des.Mode = CipherMode.CBC
            ' With Zeros padding the decryptor removes no padding bytes, and CBC requires the
            ' input to be a whole number of 8-byte blocks.
            des.Padding = PaddingMode.Zeros

            Dim enc As ICryptoTransform
            ' The decrypt runs before the save, so a body that is not whole blocks (say 15 bytes
            ' rather than 16) throws here and nothing is stored.
            enc = des.CreateDecryptor
            ' Transform the bytes in arrBenar using
            ' the service provider and store - the resulting bytes in arrDecrypt.
            arrDecrypt = enc.TransformFinalBlock(arrBenar, 0, arrBenar.Length)

            ' The still-encrypted bytes are stored, not arrDecrypt; setBranchExpiryDate reports
            ' its own errors, and its Boolean result is not checked here.
            setBranchExpiryDate(arrBenar)
            idxResponse.Close()
            idxRequest = Nothing
            ' syncBranchExpiry is only ever set to "" at the start, so both the success and
            ' failure paths return an empty string.
            Return syncBranchExpiry
        Catch ex As Exception
            idxRequest = Nothing
            Return syncBranchExpiry
        End Try
    End Function

    ''' <summary>
    ''' Writes the given bytes as the whole branch expiry file and returns True on success or False
    ''' on any error.
    ''' </summary>
    Public Function setBranchExpiryDate(ByVal branchExpiryDate As Byte()) As Boolean
        setBranchExpiryDate = False
        Try
            ' FileMode.Create truncates an existing file, so each call replaces the previous
            ' record completely.
            Dim writer = New BinaryWriter(File.Open(branchExpiryDateFile, FileMode.Create))
            writer.Write(branchExpiryDate)
            writer.Close()
            setBranchExpiryDate = True
        Catch e As Exception
            ' A write failure is shown to the user in a message box and is not rethrown.
            MsgBox(e.Message)
            setBranchExpiryDate = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the bytes stored by setBranchExpiryDate and decrypts them to ASCII text.
    ''' </summary>
    Public Function getBranchExpiryDate() As String
        Try
            Dim reader = New BinaryReader(File.Open(branchExpiryDateFile, FileMode.Open))
            ' The whole file is read in one call, with its length converted to Integer for
            ' ReadBytes.
            Dim lastWrite() As Byte = reader.ReadBytes(CInt(reader.BaseStream.Length))

            'DECODE
            Dim Key() As Byte = Text.ASCIIEncoding.ASCII.GetBytes("<TRIPLEDES-KEY-24-BYTES>")
            Dim IV() As Byte = Text.ASCIIEncoding.ASCII.GetBytes("IV--HERE")
            Dim arrDecrypt(0) As Byte

            ' Make instance of TripleDES service provider
            Dim des As TripleDES = TripleDES.Create()
            ' Provide the service provider with the 
            ' initialization vector (IV) and a key
            des.IV = IV
            des.Key = Key
            des.Mode = CipherMode.CBC
            des.Padding = PaddingMode.Zeros

            Dim dec As ICryptoTransform = des.CreateDecryptor
            arrDecrypt = dec.TransformFinalBlock(lastWrite, 0, lastWrite.Length)
            ' Zero padding is kept, so if the plaintext was zero-padded, a 10-character value in a
            ' 16-byte block returns as those 10 characters plus 6 NUL characters.
            Dim decrypted As String = Text.Encoding.ASCII.GetString(arrDecrypt)

            reader.Close()
            Return decrypted
        Catch ex As Exception
            ' A missing file, a length that is not a whole number of blocks, or any read error all
            ' yield an empty string.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the settings saved in prt1.vxd. The thirteen getters below repeat this pattern with
    ''' prt2 to prt14, and getMorePrinterSetting takes the file name from its argument.
    ''' </summary>
    Public Function getReceiptPrinter() As Printing.PrinterSettings
        getReceiptPrinter = Nothing
        Try
            ' FileMode.Open throws when the file is absent, and the empty Catch turns that into a
            ' Nothing result, so an unconfigured printer reads as Nothing.
            Dim fs As New FileStream(SettingLoc & "\prt1.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            ' The binder is set before Deserialize, so any type outside PrinterSettingsBinder's
            ' list aborts the read instead of being constructed.
            formatter.Binder = New PrinterSettingsBinder()
            ' CType throws if the stored object is not a PrinterSettings, which also ends in
            ' Nothing.
            getReceiptPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as getReceiptPrinter, reading prt2.vxd.
    ''' </summary>
    Public Function getItemPrinter() As Printing.PrinterSettings
        getItemPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt2.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            getItemPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    Public Function get2ndItemPrinter() As Printing.PrinterSettings
        get2ndItemPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt3.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            get2ndItemPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    Public Function getBarCodePrinter() As Printing.PrinterSettings
        getBarCodePrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt4.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            getBarCodePrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    Public Function getReportPrinter() As Printing.PrinterSettings
        getReportPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt5.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            getReportPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function


    ''' <summary>
    ''' Returns the locuuid of the location flagged as current for this branch, or an empty string
    ''' on a query error.
    ''' </summary>
    Public Function getCurrentStation() As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        ' The connection opens before the Try, so a failure to connect reaches the caller rather
        ' than producing an empty string.
        cmd.Connection.Open()
        ' COALESCE turns a NULL locuuid into ''; if several locations are flagged for the branch,
        ' ExecuteScalar returns the first row's value.
        cmd.CommandText = "Select COALESCE(locuuid,'') from attendance_location Where current_location_flag = '1' and branchuuid = @branchuuid;"
        ' Appending "" turns a Nothing branch UUID into an empty string, so the parameter always
        ' gets a value.
        cmd.Parameters.AddWithValue("@branchuuid", WELSALIX3x.currentBranchUUID & "")
        getCurrentStation = ""
        Try
            getCurrentStation = CStr(cmd.ExecuteScalar)
        Catch ex As Exception
            getCurrentStation = ""
        End Try
        cmd.Connection.Close()
    End Function


    Public Function get3rdItemPrinter() As Printing.PrinterSettings
        get3rdItemPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt6.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            get3rdItemPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    Public Function get4thItemPrinter() As Printing.PrinterSettings
        get4thItemPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt7.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            get4thItemPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    Public Function get5thItemPrinter() As Printing.PrinterSettings
        get5thItemPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt8.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            get5thItemPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    Public Function get6thItemPrinter() As Printing.PrinterSettings
        get6thItemPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt9.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            get6thItemPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Same pattern, reading prt10.vxd.
    ''' </summary>
    Public Function getJobSheetPrinter() As Printing.PrinterSettings
        getJobSheetPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt10.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            getJobSheetPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    Public Function getQueueNoPrinter() As Printing.PrinterSettings
        getQueueNoPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt11.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            getQueueNoPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    Public Function getReceiptPrinterA4() As Printing.PrinterSettings
        getReceiptPrinterA4 = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt12.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            getReceiptPrinterA4 = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Same pattern, reading prt13.vxd.
    ''' </summary>
    Public Function getOrderStickerPrinter() As Printing.PrinterSettings
        getOrderStickerPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt13.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            getOrderStickerPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    Public Function getItemStickerPrinter() As Printing.PrinterSettings
        getItemStickerPrinter = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\prt14.vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            getItemStickerPrinter = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function


    ''' <summary>
    ''' Declared without a return type, so the Boolean reaches callers as Object; it is True when at
    ''' least one admin row matches both the company id from getCompanyID and the given user code.
    ''' </summary>
    Public Function selectUsercode(ByVal usercode As String)
        Dim dt As New DataTable
        Dim Qry = ""
        Qry = "select usercode from admin where company_id = @company_id and usercode = @usercode;"
        Dim da As SqlClient.SqlDataAdapter = getAdp(Qry)
        da.SelectCommand.Parameters.AddWithValue("@company_id", CStr(getCompanyID() & ""))
        ' Appending "" turns a Nothing user code into an empty string, so the query still runs and
        ' simply matches no row unless a blank code exists.
        da.SelectCommand.Parameters.AddWithValue("@usercode", usercode & "")
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function



    ''' <summary>
    ''' printerName is used as the file's base name, so "prt15" reads SettingLoc\prt15.vxd; the same
    ''' binder limits and Nothing-on-failure rule apply.
    ''' </summary>
    Public Function getMorePrinterSetting(ByVal printerName As String) As Printing.PrinterSettings

        getMorePrinterSetting = Nothing
        Try
            Dim fs As New FileStream(SettingLoc & "\" & printerName & ".vxd", FileMode.Open)
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            formatter.Binder = New PrinterSettingsBinder()
            getMorePrinterSetting = CType(formatter.Deserialize(fs), Printing.PrinterSettings)
            fs.Close()
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Only the first line of generalLastSyncFile is returned; an empty file gives Nothing from
    ''' ReadLine, while a missing or unreadable file gives an empty string.
    ''' </summary>
    Public Function getlastSync() As String
        Try
            Dim reader = New StreamReader(generalLastSyncFile)
            getlastSync = reader.ReadLine
        Catch ex As Exception
            getlastSync = ""
        End Try
    End Function

End Class
