' Keeps the admin settings that a point-of-sale client reads at run time: logout timer codes, the
' branch expiry date, printer choices, decimal format, language and RFID badge trimming.
' syncBranchExpiry fetches an encrypted expiry value from the server and saves it through
' setBranchExpiryDate, and getBranchExpiryDate later decrypts it with the same Triple DES
' settings. Printer choices are PrinterSettings objects serialized one per .vxd file under
' SettingLoc; getPrinterTable lists those files and calls the getter that matches each name. The
' getters, getBranchExpiryDate and getlastSync return Nothing or an empty string on failure rather
' than throwing.
Imports System.Xml.XPath
Imports System.IO
Imports System.Net
Imports System.Data.SqlServerCe
Imports System.Text
Imports System.Security.Cryptography
Imports System.Drawing.Printing
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Data.SqlClient

Partial Public Class clsAdmin3x

    ''' <summary>
    ''' The later members are aliases that share the first four values, so for example No_reclaim
    ''' and notrRefund both equal refund_0 (2) and compare as equal.
    ''' </summary>
    Public Enum PrepaidCredit_refund
        allow = 0
        not_allow = 1
        refund_0 = 2
        prompt = 3
        Any_method = allow
        notAllow = not_allow
        notrRefund = refund_0
        No_reclaim = refund_0
        Confirm_reclaim = prompt
    End Enum

    ''' <summary>
    ''' Only two distinct values exist: every alias except No and disabled equals group (0), and
    ''' those two equal one (1).
    ''' </summary>
    Public Enum dtlGroup
        group = 0
        one = 1
        yes = group
        GroupSameItem = group
        Same_Item = group
        sameitemsamelist = group
        [SINGLE] = group
        No = one
        disabled = one
    End Enum

    Public Enum backupDeleteConfirmation
        yes_do_not_ask = 0
        no_do_not_ask = 1
        yes_confirm_again = 2
    End Enum


    ''' <summary>
    ''' autoLogout5H (7) is the only value with no alias, and resetLogoutTimer has no branch for it.
    ''' </summary>
    Public Enum logout
        manually = 0
        hour1 = 1
        min30 = 2
        min15 = 3
        min5 = 4
        everytrans = 5
        everypayment = 6
        autoLogoutManually = manually
        autoLogout5min = min5
        autoLogout15min = min15
        autoLogout30min = min30
        autoLogoutReceipt = everytrans
        autoLogoutEveryPayment = everypayment
        autoLogout5H = 7
    End Enum


    ''' <summary>
    ''' No values are given, so members are numbered from 0 in order of declaration; inserting or
    ''' reordering a member changes the number of every member after it.
    ''' </summary>
    Public Enum bmoModule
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
        BeautyHealth
        clinic
        Computer
        f_n_b
        Optical
        PetShop
        Restaurant
        Retail
    End Enum

    ''' <summary>
    ''' Used as a plain prefix in syncBranchExpiry, where the script name is appended directly, so
    ''' it has to end with the path separator.
    ''' </summary>
    Public varBMOLink As String

  
    ''' <summary>
    ''' Converts the chosen mode to a count of seconds in logoutTimer, for example min15 gives 900
    ''' (15 × 60), and returns it. The negative codes mark modes with no countdown: -1 for every
    ''' transaction, -2 for manual and -3 for every payment. autoLogout5H matches no branch, so
    ''' logoutTimer keeps its previous value and that value is returned.
    ''' </summary>
    Public Function resetLogoutTimer(ByVal logTimer As logout) As Integer
        If logTimer = logout.everytrans Then
            logoutTimer = -1
        ElseIf logTimer = logout.hour1 Then
            logoutTimer = 3600
        ElseIf logTimer = logout.manually Then
            logoutTimer = -2
        ElseIf logTimer = logout.min15 Then
            logoutTimer = 900
        ElseIf logTimer = logout.min30 Then
            logoutTimer = 1800
        ElseIf logTimer = logout.min5 Then
            logoutTimer = 300
        ElseIf logTimer = logout.everypayment Then
            logoutTimer = -3
        End If

        Return logoutTimer
    End Function


    
    ''' <summary>
    ''' Downloads the branch's encrypted expiry value as text, turns it into bytes and saves those
    ''' bytes to the expiry file. Any network or decoding error goes to the Catch, which leaves the
    ''' file untouched. sync is never changed, so a caller can only see success in the saved file.
    ''' </summary>
    Public Function syncBranchExpiry() As String
        Dim sync As String = ""
        Dim url As New Uri(varBMOLink & "offlinepos_bex.php?branchid=" & varBranchID)
        Dim request As WebRequest = WebRequest.Create(url)
        Try
            Dim response As WebResponse = request.GetResponse()
            Dim dataStream As Stream = response.GetResponseStream()
            Dim reader As New StreamReader(dataStream)
            ' The response is trimmed and passed through Strip before hex-to-bytes conversion.
            Dim responseFromServer As String = Trim(string_func_cls.Strip(reader.ReadToEnd().Trim))

            ' Key, IV, mode and padding must match getBranchExpiryDate exactly, or the saved bytes
            ' will not decrypt there.
            Dim key As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes("PLACEHOLDER_KEY_24_BYTES")
            Dim IV As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes("IV_PLACE")

            Dim bmoExpiryDateByte() As Byte = string_func_cls.StringToByteArray(responseFromServer)
            Dim plainByte() As Byte = {0}
            Dim desTransform As System.Security.Cryptography.ICryptoTransform
            Dim des As TripleDES = TripleDES.Create()
            des.IV = IV
            des.Key = key
            des.Mode = CipherMode.CBC
            des.Padding = PaddingMode.Zeros
            desTransform = des.CreateDecryptor

            ' Decryption runs before the save. A response whose bytes cannot be decrypted, such as
            ' one that is not a whole number of 8-byte blocks, throws into the Catch, so such
            ' bytes are never written.
            plainByte = desTransform.TransformFinalBlock(bmoExpiryDateByte, 0, bmoExpiryDateByte.Length)

            ' The bytes written are the encrypted ones from the server. getBranchExpiryDate
            ' decrypts them each time it reads the file.
            setBranchExpiryDate(bmoExpiryDateByte)

            response.Close()
            request = Nothing
            Return sync
        Catch ex As Exception
            request = Nothing
            Return sync
        End Try
    End Function

    ''' <summary>
    ''' FileMode.Create replaces any existing file, so only the latest value is kept. On failure the
    ''' user sees a message box and False is returned.
    ''' </summary>
    Public Function setBranchExpiryDate(ByVal branchExpiryDate() As Byte) As Boolean
        Try
            Dim writer = New BinaryWriter(File.Open(branchExpiryDateFile, FileMode.Create))
            writer.Write(branchExpiryDate)
            writer.Close()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole expiry file, decrypts it with the same Triple DES settings used when it was
    ''' fetched, and returns the result as ASCII text. A missing or unreadable file returns an empty
    ''' string.
    ''' </summary>
    Public Function getBranchExpiryDate() As String
        Try
            Dim bmoExpiryDateByte() As Byte
            Dim reader = New BinaryReader(File.Open(branchExpiryDateFile, FileMode.Open))

            bmoExpiryDateByte = reader.ReadBytes(CInt(reader.BaseStream.Length))

            Dim key As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes("PLACEHOLDER_KEY_24_BYTES")
            Dim IV As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes("IV_PLACE")
            Dim plainByte() As Byte = {0}
            Dim desTransform As System.Security.Cryptography.ICryptoTransform
            Dim des As TripleDES = TripleDES.Create()
            des.IV = IV
            des.Key = key
            des.Mode = CipherMode.CBC
            ' With zero padding, decryption does not remove padding, so trailing zero bytes can
            ' stay in expDate as NUL characters.
            des.Padding = PaddingMode.Zeros
            desTransform = des.CreateDecryptor

            plainByte = desTransform.TransformFinalBlock(bmoExpiryDateByte, 0, bmoExpiryDateByte.Length)

            Dim expDate As String = System.Text.ASCIIEncoding.ASCII.GetString(plainByte)

            reader.Close()

            Return expDate

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds one row per .vxd file in SettingLoc. A file whose name is not in the list below still
    ''' gets a row, but its nickname and printer name are left empty. Each known file is opened a
    ''' second time by its matching getter to read the printer name.
    ''' </summary>
    Public Function getPrinterTable() As DataTable
        Dim di As New IO.DirectoryInfo(Me.SettingLoc)
        Dim diar As IO.FileInfo() = di.GetFiles("*.vxd")
        Dim dra As IO.FileInfo

        Dim prntTbl As New DataTable
        prntTbl.Columns.Add("file")
        prntTbl.Columns.Add("nickname")
        prntTbl.Columns.Add("printer name")

        For Each dra In diar
            Dim prntRow As DataRow = prntTbl.NewRow
            prntRow("file") = dra.Name

            If dra.Name = "prt1.vxd" Then
                prntRow("nickname") = "[PRT1] Receipt Printer"
                prntRow("printer name") = Me.getReceiptPrinter().PrinterName
            ElseIf dra.Name = "prt12.vxd" Then
                prntRow("nickname") = "[PRT12] A4 Printer "
                prntRow("printer name") = Me.getReceiptPrinterA4.PrinterName
            ElseIf dra.Name = "prt2.vxd" Then
                prntRow("nickname") = "[PRT2] Item Printer"
                prntRow("printer name") = Me.getItemPrinter().PrinterName
            ElseIf dra.Name = "prt3.vxd" Then
                prntRow("nickname") = "[PRT3] 2nd Item Printer"
                prntRow("printer name") = Me.get2ndItemPrinter.PrinterName
            ElseIf dra.Name = "prt6.vxd" Then
                prntRow("nickname") = "[PRT6] 3rc Item Printer"
                prntRow("printer name") = Me.get3rdItemPrinter.PrinterName
            ElseIf dra.Name = "prt7.vxd" Then
                prntRow("nickname") = "[PRT7] 4th Item Printer"
                prntRow("printer name") = Me.get4thItemPrinter.PrinterName
            ElseIf dra.Name = "prt8.vxd" Then
                prntRow("nickname") = "[PRT8] 5th Item Printer"
                prntRow("printer name") = Me.get5thItemPrinter.PrinterName
            ElseIf dra.Name = "prt9.vxd" Then
                prntRow("nickname") = "[PRT9] 6th Item Printer"
                prntRow("printer name") = Me.get6thItemPrinter.PrinterName
            ElseIf dra.Name = "prt4.vxd" Then
                prntRow("nickname") = "[PRT4] Barcode Printer"
                prntRow("printer name") = Me.getBarCodePrinter.PrinterName
            ElseIf dra.Name = "prt5.vxd" Then
                prntRow("nickname") = "[PRT5] Report Printer"
                prntRow("printer name") = Me.getReportPrinter.PrinterName
            ElseIf dra.Name = "prt10.vxd" Then
                prntRow("nickname") = "[PRT10] JobSheet Printer"
                prntRow("printer name") = Me.getJobSheetPrinter().PrinterName
            ElseIf dra.Name = "prt11.vxd" Then
                prntRow("nickname") = "[PRT11] Queue No Printer"
                prntRow("printer name") = Me.getQueueNoPrinter().PrinterName
            ElseIf dra.Name = "prt13.vxd" Then
                prntRow("nickname") = "[PRT13] Order Sticker Printer"
                prntRow("printer name") = Me.getOrderStickerPrinter().PrinterName
            ElseIf dra.Name = "prt14.vxd" Then
                prntRow("nickname") = "[PRT14] Item Stickre Printer"
                prntRow("printer name") = Me.getItemStickerPrinter().PrinterName
            End If

            prntTbl.Rows.Add(prntRow)

        Next

        Return prntTbl
    End Function

    ''' <summary>
    ''' Each printer getter follows this pattern: it opens its own prtN.vxd under SettingLoc,
    ''' deserializes it with BinaryFormatter and returns the PrinterSettings. A missing file or a
    ''' failed read is swallowed and Nothing is returned. This one reads prt1.
    ''' </summary>
    Public Function getReceiptPrinter() As PrinterSettings
        Dim receiptprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt1.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            ' Deserialize returns Object. Assigning it to PrinterSettings relies on VB's implicit
            ' narrowing conversion.
            receiptprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try


        Return receiptprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt2.vxd.
    ''' </summary>
    Public Function getItemPrinter() As System.Drawing.Printing.PrinterSettings
        Dim itemprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt2.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            itemprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try
        Return itemprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt3.vxd.
    ''' </summary>
    Public Function get2ndItemPrinter() As System.Drawing.Printing.PrinterSettings
        Dim itemprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt3.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            itemprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try
        Return itemprinter
    End Function

    ''' <summary>
    ''' Mono's PrinterSettings cannot be written by the BinaryFormatter (its resolution and paper lists are not
    ''' serializable), so there the chosen printer is kept by its name and made again from it when read.
    ''' </summary>
    Public Class PrinterSettingsSurrogate
        Implements System.Runtime.Serialization.ISerializationSurrogate

        ''' <summary>
        ''' On Mono, detected by the presence of the Mono.Runtime type, the selector maps
        ''' PrinterSettings to this surrogate. On other runtimes it returns an empty selector, so
        ''' the formatter's default handling applies.
        ''' </summary>
        Public Shared Function selector() As System.Runtime.Serialization.SurrogateSelector
            Dim s As New System.Runtime.Serialization.SurrogateSelector
            If Type.GetType("Mono.Runtime") IsNot Nothing Then
                s.AddSurrogate(GetType(System.Drawing.Printing.PrinterSettings), New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.All), New PrinterSettingsSurrogate)
            End If
            Return s
        End Function

        Public Sub GetObjectData(ByVal obj As Object, ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializationSurrogate.GetObjectData
            ' Only the printer name is stored. Paper, resolution and other options are not part of
            ' the serialized data.
            info.AddValue("printerName", CType(obj, System.Drawing.Printing.PrinterSettings).PrinterName)
        End Sub

        Public Function SetObjectData(ByVal obj As Object, ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext, ByVal selector As System.Runtime.Serialization.ISurrogateSelector) As Object Implements System.Runtime.Serialization.ISerializationSurrogate.SetObjectData
            ' The object the formatter supplies is ignored, and a fresh PrinterSettings is built
            ' from the stored name.
            Return New System.Drawing.Printing.PrinterSettings With {.PrinterName = info.GetString("printerName")}
        End Function
    End Class

    ''' <summary>
    ''' Reads prt4.vxd. In this file it is the only getter that sets the surrogate selector, so on
    ''' Mono it can read a file that holds only the printer name.
    ''' </summary>
    Public Function getBarCodePrinter() As System.Drawing.Printing.PrinterSettings
        Dim barcodeprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt4.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            lfmt.SurrogateSelector = PrinterSettingsSurrogate.selector()
            barcodeprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return barcodeprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt5.vxd.
    ''' </summary>
    Public Function getReportPrinter() As System.Drawing.Printing.PrinterSettings
        Dim reportprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt5.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            reportprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return reportprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt6.vxd.
    ''' </summary>
    Public Function get3rdItemPrinter() As System.Drawing.Printing.PrinterSettings
        Dim itemprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt6.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            itemprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return itemprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt7.vxd.
    ''' </summary>
    Public Function get4thItemPrinter() As System.Drawing.Printing.PrinterSettings
        Dim itemprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt7.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            itemprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return itemprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt8.vxd.
    ''' </summary>
    Public Function get5thItemPrinter() As System.Drawing.Printing.PrinterSettings
        Dim itemprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt8.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            itemprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return itemprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt9.vxd.
    ''' </summary>
    Public Function get6thItemPrinter() As System.Drawing.Printing.PrinterSettings
        Dim itemprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt9.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            itemprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return itemprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt10.vxd.
    ''' </summary>
    Public Function getJobSheetPrinter() As System.Drawing.Printing.PrinterSettings
        Dim receiptprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt10.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            receiptprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return receiptprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt11.vxd.
    ''' </summary>
    Public Function getQueueNoPrinter() As System.Drawing.Printing.PrinterSettings
        Dim receiptprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt11.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            receiptprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return receiptprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt12.vxd.
    ''' </summary>
    Public Function getReceiptPrinterA4() As System.Drawing.Printing.PrinterSettings
        Dim receiptprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt12.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            receiptprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return receiptprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt13.vxd.
    ''' </summary>
    Public Function getOrderStickerPrinter() As System.Drawing.Printing.PrinterSettings
        Dim receiptprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt13.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            receiptprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return receiptprinter
    End Function

    ''' <summary>
    ''' Same pattern, reading prt14.vxd.
    ''' </summary>
    Public Function getItemStickerPrinter() As System.Drawing.Printing.PrinterSettings
        Dim receiptprinter As PrinterSettings = Nothing
        Try
            Dim fss As New FileStream(Me.SettingLoc & "\prt14.vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            receiptprinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try

        Return receiptprinter
    End Function


    ''' <summary>
    ''' Loads a printer saved under any file name, for example "kitchen" reads
    ''' SettingLoc\kitchen.vxd. Returns Nothing if the name is rejected or the read fails.
    ''' </summary>
    Public Function getMorePrinterSetting(ByVal printerName As String) As System.Drawing.Printing.PrinterSettings
        Dim morePrinter As PrinterSettings = Nothing
        Try
            ' Rejecting invalid file name characters, which include path separators, keeps the
            ' file inside SettingLoc. A Nothing name skips this check and joins as an empty
            ' string, giving "\.vxd".
            If printerName IsNot Nothing AndAlso printerName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
                Return morePrinter
            End If
            Dim fss As New FileStream(Me.SettingLoc & "\" & printerName & ".vxd", FileMode.Open)
            Dim lfmt As BinaryFormatter
            lfmt = New BinaryFormatter
            morePrinter = lfmt.Deserialize(fss)
            fss.Close()
        Catch ex As Exception

        End Try
        Return morePrinter
    End Function

    ''' <summary>
    ''' Returns the first line of the last-sync file. It returns Nothing if the file is empty and an
    ''' empty string if the file cannot be opened.
    ''' </summary>
    Public Function getlastSync() As String
        Try
            Dim sr As New IO.StreamReader(Me.generalLastSyncFile)
            Dim lastTime As String = sr.ReadLine
            Return lastTime
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds a numeric format string from varDecimalAllowed, for example 3 gives "0.000", so 1.5
    ''' shows as "1.500". Zero, negative values and 2 all give two places, and anything from 5 up is
    ''' capped at five places.
    ''' </summary>
    Public Function setDecimal() As String
        If varDecimalAllowed = 0 Then
            Return "0.00"
        ElseIf varDecimalAllowed = 1 Then
            Return "0.0"
        ElseIf varDecimalAllowed = 2 Then
            Return "0.00"
        ElseIf varDecimalAllowed = 3 Then
            Return "0.000"
        ElseIf varDecimalAllowed = 4 Then
            Return "0.0000"
        ElseIf varDecimalAllowed >= 5 Then
            Return "0.00000"
        Else
            Return "0.00"
        End If
    End Function

    ''' <summary>
    ''' Only the exact codes "ms" and "zh" select a translation. Any other value, including a
    ''' regional form such as "ms-MY", returns defaultLang.
    ''' </summary>
    Public Function languageSwitcher(ByVal defaultLang As String, ByVal malay As String, ByVal mandarin As String) As String
        If varCultureInfo = "ms" Then
            Return malay
        ElseIf varCultureInfo = "zh" Then
            Return mandarin
        Else
            Return defaultLang
        End If
    End Function

     
    ''' <summary>
    ''' Applies the three settings in order: drop leading characters, then trailing characters, then
    ''' keep a fixed count. For example, "AB1234567XY" with lead 2, trail 2 and fixed 4 becomes
    ''' "1234567XY", then "1234567", then "1234". A badge shorter than a setting requires makes
    ''' Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Function RFIDremoveLeadingTrailingChar(ByVal badgeno As String) As String
        Dim newBadgeNo As String = badgeno
        If varRFIDRemoveLead > 0 Then
            newBadgeNo = newBadgeNo.Substring(varRFIDRemoveLead)
        End If
        If varRFIDRemoveTrail > 0 Then
            newBadgeNo = newBadgeNo.Substring(0, newBadgeNo.Length - varRFIDRemoveTrail)
        End If
        ' The fixed count is applied after both trims, so it counts from the first character left
        ' after the leading ones are removed.
        If varRFIDReadFixChars > 0 Then
            newBadgeNo = newBadgeNo.Substring(0, varRFIDReadFixChars)
        End If
        Return newBadgeNo
    End Function

End Class
