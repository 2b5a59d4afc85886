Imports ixlavel
Imports System.IO
Imports System.Text

Public Class clsSerialNo3x
    Public serialNoFilePath As String
    Public paymentFilePath As String
    Private serialFileNo As Integer

    Private moduleNameStringKey As Dictionary(Of String, String)

    Private key() As Byte = ASCIIEncoding.ASCII.GetBytes("KEY_PLACEHOLDER_24_BYTES")
    Private iv() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
    Public Sub New(ByVal serialFilePath As String, ByVal paymentFile_Path As String)
        serialNoFilePath = serialFilePath
        paymentFilePath = paymentFile_Path
        getSerial()
        moduleNameStringKey = New Dictionary(Of String, String)


        moduleNameStringKey.Add("jobsheet_opto", "Optometrist Job Sheet") '3
        moduleNameStringKey.Add("attendance", "Attendance") '11
        moduleNameStringKey.Add("locker", "Locker") '12
        moduleNameStringKey.Add("appointment", "Appointment") '13
        moduleNameStringKey.Add("pet", "Pet") '14
        moduleNameStringKey.Add("quotation", "Quotation") '15
        moduleNameStringKey.Add("vehicle", "Vehicle") '16
        moduleNameStringKey.Add("stock_issue_request", "Stock Issue/Request") '17
        moduleNameStringKey.Add("purchase_order", "Purchase Order") '18
        moduleNameStringKey.Add("surveillance", "Surveillance") '19
        moduleNameStringKey.Add("membership", "Membership") '20
        moduleNameStringKey.Add("ftp_mall", "Mall FTP Report") '21
        moduleNameStringKey.Add("queue_management", "Queue Management") '22
        moduleNameStringKey.Add("accounting", "Accounting") '23
        moduleNameStringKey.Add("post_sql_accounting", "Post SQL Accounting") '24
        moduleNameStringKey.Add("weight_machine", "Weight Machine") '25
        moduleNameStringKey.Add("employee_commission", "Employee Commission") '26
        moduleNameStringKey.Add("dummy_cash", "Dummy Cash") '27
        moduleNameStringKey.Add("online_order", "Online Order") '28
        moduleNameStringKey.Add("led_display", "LED Display") '29
        moduleNameStringKey.Add("pager_caller", "Pager Caller") '30
        moduleNameStringKey.Add("e_wallet_payment", "E-Wallet Payment Type") '36
        moduleNameStringKey.Add("receiptless", "Receiptless Payment") '37
        moduleNameStringKey.Add("4ipcam", "4 IP Camera") '39
        moduleNameStringKey.Add("queue_online", "Queue Online") '40
        moduleNameStringKey.Add("queue_number", "Queue Number Server") '41
        moduleNameStringKey.Add("kiosk_station", "Kiosk Station") '42
        moduleNameStringKey.Add("qr_scan_order", "QR Scan Order") '43
    End Sub

    Public Sub writeSerial(ByVal serial As String)

        Try


            Dim writer As New IO.StreamWriter(serialNoFilePath, False)
            writer.Write(serial & vbCrLf)

            writer.Close()

        Catch ex As Exception

        End Try
    End Sub

    Public Function getSerialFull() As String
        Try
            If IO.File.Exists(serialNoFilePath) Then
                Dim reader As New IO.BinaryReader(IO.File.Open(serialNoFilePath, IO.FileMode.Open))
                Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
                reader.Close()
                Dim ntdname As String = getHDSerial()
                Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(ntdname)
                Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
                '-----Triple DES--------------
                Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
                DES.IV = ntdIV
                DES.Key = ntdKEY
                DES.Mode = Security.Cryptography.CipherMode.CBC
                DES.Padding = Security.Cryptography.PaddingMode.Zeros

                Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
                Dim odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                Dim noStringd As String = ASCIIEncoding.ASCII.GetString(odstring)
                Return noStringd
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return ""
    End Function
    Public Function getSMSEnteredCode() As String
        If IO.File.Exists(serialNoFilePath) Then 'check if file exist
            Dim reader As New IO.BinaryReader(IO.File.Open(serialNoFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim ntdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(ntdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            Dim odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim noStringd As String = ASCIIEncoding.ASCII.GetString(odstring)
            If noStringd.Contains("?") Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                ntdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(ntdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                noStringd = ASCIIEncoding.ASCII.GetString(odstring)
            End If
            Dim serialArr() As String = Split(noStringd, "|") 'split serial no and expired period
            Try
                Return serialArr(4)
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If

    End Function

    Public Function getOfflineRegPhoneNo() As String
        If IO.File.Exists(serialNoFilePath) Then 'check if file exist
            Dim reader As New IO.BinaryReader(IO.File.Open(serialNoFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim ntdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(ntdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            Dim odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim noStringd As String = ASCIIEncoding.ASCII.GetString(odstring)

            Dim serialArr() As String = Split(noStringd, "|") 'split serial no and expired period
            Try
                Return serialArr(3)
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If

    End Function


    Public Function getSerialMultiple(ByVal SerialToMatch As String) As String
        Try
            If SerialToMatch <> "" Then
                Dim workingSerial As String = ""

                For sfile As Integer = 1 To 10
                    Dim folfilepath As String = IO.Path.GetDirectoryName(serialNoFilePath)
                    Dim fsN3xFile As String = ""
                    If sfile = 0 Then
                        fsN3xFile = folfilepath & "\sn.inf"
                    Else
                        fsN3xFile = folfilepath & "\sn" & sfile.ToString & ".inf"
                    End If

                    If IO.File.Exists(fsN3xFile) Then
                        If SerialToMatch = getSerial()(fsN3xFile) Then
                            generalSerialNoFile = fsN3xFile
                            Return SerialToMatch
                        End If
                    End If
                Next
                Return ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return ""
    End Function
    Public Function getRockey2Verified() As Boolean
        Dim ret As Object = 0
        Try
            Try
                ret = modRockey2.RY2_Find()
            Catch ex As Exception
                Return False
            End Try
            If ret < 0 Then
                Return False
            End If

            If ret = 0 Then
                Return False
            End If
            Dim psz_KEY As String = "-441890792"
            Dim pn_KEY As Integer = Integer.Parse(psz_KEY)
            ret = RY2_Open(1, pn_KEY, 0)
            If (ret < 0) Then
                Return False
            End If
            Dim h_Rockey As Object = ret
            Dim psw As String = "0"
            Dim p2 As Short = Val(0)
            Dim pbuf_READ As String = New String(Chr(0), 512)
            ret = RY2_Read(h_Rockey, p2, pbuf_READ)
            If (ret < 0) Then
                Return False
            End If
            RY2_Close(h_Rockey)
            If crm_global Then
                If pbuf_READ.Contains("crm-09467823-2019-10-02") Then 'NEW DONGLE ADDED 02102019
                    useDongle = True
                    Dim folfilepath As String = IO.Path.GetDirectoryName(serialNoFilePath)
                    paymentFilePath = folfilepath & "\py.inf"
                    Return True
                Else
                    Return False
                End If
            End If
            If (pbuf_READ.Contains("pos-09467823-2014-12-01") Or pbuf_READ.Contains("pos-09467823-2019-01-24")) Then 'NEW DONGLE ADDED FRI 250119
                useDongle = True
                Dim folfilepath As String = IO.Path.GetDirectoryName(serialNoFilePath)
                paymentFilePath = folfilepath & "\py.inf"
                Return True
            ElseIf pbuf_READ.Contains("pos-09467823-2014-12-01") Then 'CHANGE TO NEW DONGLE 0225019
                WelsalixOnline.clsTopMostMessageBox.Show("", "This dongle is only compatible with version 300113 and below.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf pbuf_READ.Contains("pos-09467823-") Then

                WelsalixOnline.clsTopMostMessageBox.Show("", "Dongle version incompatible.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function getRockey2() As String
        Dim ret As Object = 0
        Try
            Try
                ret = modRockey2.RY2_Find()
            Catch ex As Exception
                Return ""
            End Try
            If ret < 0 Then
                MsgBox("Did Not Find rockey2 " & Hex(ret))
                Return ""
            End If

            If ret = 0 Then
                MsgBox("Did Not Find rockey2 " & Hex(ret))
                Return ""
            End If
            Dim psz_KEY As String = "275004431"
            Dim pn_KEY As Integer = Val(psz_KEY)
            ret = RY2_Open(1, pn_KEY, 0)
            If (ret < 0) Then
                MsgBox("Error: " & Hex(ret))
                Return ""
            End If
            Dim h_Rockey As Object = ret
            Dim psw As String = "0"
            Dim p2 As Short = Val(0)
            Dim pbuf_READ As String = New String(Chr(0), 512)
            ret = RY2_Read(h_Rockey, p2, pbuf_READ)
            If (ret < 0) Then
                MsgBox("Error: " & Hex(ret))
                Return ""
            End If
            RY2_Close(h_Rockey)
            Return pbuf_READ
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function getSerial() As String
        Try
            Dim folfilepath As String = IO.Path.GetDirectoryName(serialNoFilePath)
            If useDongle = False Then
                paymentFilePath = ""
            ElseIf useDongle And Not WELSALIXAdmin3x.varSN = "" Then
                Return WELSALIXAdmin3x.varSN
            End If
            Dim tdname As String = getHDSerial()
            Dim nic_tdname As String = getNICSerial()

            For sfile As Integer = 0 To 10
                Dim fN3xFile As String = ""
                Dim fpN3xFile As String = ""
                If sfile = 0 Then
                    fN3xFile = folfilepath & "\sn.inf"
                    fpN3xFile = folfilepath & "\py.inf"
                Else
                    fN3xFile = folfilepath & "\sn" & sfile.ToString & ".inf"
                    fpN3xFile = folfilepath & "\py" & sfile.ToString & ".inf"
                End If

                If IO.File.Exists(fN3xFile) Then
                    serialFileNo = sfile
                    Dim reader As New IO.BinaryReader(IO.File.Open(fN3xFile, IO.FileMode.Open))
                    Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
                    reader.Close()
                    Dim ntdname As String = tdname
                    Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(ntdname)
                    Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
                    '-----Triple DES--------------
                    Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
                    DES.IV = ntdIV
                    DES.Key = ntdKEY
                    DES.Mode = Security.Cryptography.CipherMode.CBC
                    DES.Padding = Security.Cryptography.PaddingMode.Zeros

                    Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
                    Dim odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                    Dim noStringd As String = ASCIIEncoding.ASCII.GetString(odstring)

                    Dim serialArr() As String = Split(noStringd, "|")
                    If serialArr(0).Length > 24 And Not serialArr(0).Contains("?") Then
                        register()
                        serialArr(0) = getSerial()
                    End If
                    Dim varserial As String = serialArr(0)
                    If varserial.Length = 16 AndAlso Not varserial.Contains("?") Then 'verify that serial no tally with hdd sn
                        serialNoFilePath = fN3xFile
                        paymentFilePath = fpN3xFile
                        WELSALIXAdmin3x.varDongleSN = ntdname
                        Return varserial
                    Else
                        If Not nic_tdname = "" Then
                            ntdname = nic_tdname
                            ntdKEY = ASCIIEncoding.ASCII.GetBytes(ntdname)
                            '-----Triple DES--------------            
                            DES.IV = ntdIV
                            DES.Key = ntdKEY
                            DES.Mode = Security.Cryptography.CipherMode.CBC
                            DES.Padding = Security.Cryptography.PaddingMode.Zeros

                            objdesoDE = DES.CreateDecryptor()
                            odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                            noStringd = ASCIIEncoding.ASCII.GetString(odstring)

                            serialArr = Split(noStringd, "|")
                            varserial = serialArr(0)
                            If varserial.Length = 16 AndAlso Not varserial.Contains("?") Then 'verify that serial no tally with hdd sn
                                serialNoFilePath = fN3xFile
                                paymentFilePath = fpN3xFile
                                WELSALIXAdmin3x.varDongleSN = ntdname
                                Return varserial
                            End If
                        End If

                    End If

                End If
            Next
        Catch ex As Exception

        End Try
        Return ""
    End Function
    Public Function getPhoneRndCode() As String
        If IO.File.Exists(serialNoFilePath) Then 'check if file exist
            Dim reader As New IO.BinaryReader(IO.File.Open(serialNoFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim ntdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(ntdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            Dim odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim noStringd As String = ASCIIEncoding.ASCII.GetString(odstring)

            Dim serialArr() As String = Split(noStringd, "|") 'split serial no and expired period
            Try
                Return serialArr(2)
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If

    End Function

    Public Function getPhoneNo() As String
        If IO.File.Exists(serialNoFilePath) Then 'check if file exist
            Dim reader As New IO.BinaryReader(IO.File.Open(serialNoFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim ntdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(ntdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            Dim odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim noStringd As String = ASCIIEncoding.ASCII.GetString(odstring)

            Dim serialArr() As String = Split(noStringd, "|") 'split serial no and expired period
            Try
                Return serialArr(3)
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If

    End Function

    Public Function getAdminID() As String
        If IO.File.Exists(serialNoFilePath) Then 'check if file exist
            Dim reader As New IO.BinaryReader(IO.File.Open(serialNoFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim ntdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(ntdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            Dim odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim noStringd As String = ASCIIEncoding.ASCII.GetString(odstring)

            Dim serialArr() As String = Split(noStringd, "|") 'split serial no and expired period
            Try
                Return serialArr(5)
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If

    End Function

    Public Function getExpiryDate() As Date
        Dim holddt As Date
        Date.TryParse("2010-1-1", holddt)
        Try
            If IO.File.Exists(serialNoFilePath) Then 'check if file exist
                Dim reader As New IO.BinaryReader(IO.File.Open(serialNoFilePath, IO.FileMode.Open))
                Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
                reader.Close()
                Dim ntdname As String = getHDSerial()
                Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(ntdname) 'generate key
                Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
                '-----Triple DES--------------
                Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
                DES.IV = ntdIV
                DES.Key = ntdKEY
                DES.Mode = Security.Cryptography.CipherMode.CBC
                DES.Padding = Security.Cryptography.PaddingMode.Zeros

                Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
                Dim odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                Dim noStringd As String = ASCIIEncoding.ASCII.GetString(odstring)
                If noStringd.Contains("?") Then
                    'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                    ntdname = getNICSerial()
                    ntdKEY = ASCIIEncoding.ASCII.GetBytes(ntdname) 'generate key
                    '-----Triple DES--------------
                    DES.Key = ntdKEY

                    objdesoDE = DES.CreateDecryptor()
                    odstring = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                    noStringd = ASCIIEncoding.ASCII.GetString(odstring)
                End If
                Dim serialArr() As String = Split(noStringd, "|") 'split serial no and expired period
                Return Date.Parse(serialArr(1))
            End If
        Catch ex As Exception
            Return holddt
        End Try

        Return holddt
    End Function



    Public Sub setRemoteIP(ip() As Byte)
        Dim fopath As String = IO.Path.GetDirectoryName(paymentFilePath)
        Dim fN3xFile As String = fopath & "\ip.inf"

        Dim writer2 As IO.BinaryWriter
        Try
            writer2 = New IO.BinaryWriter(IO.File.Open(fN3xFile, IO.FileMode.Create))
            writer2.Write(ip)
            writer2.Close()
        Catch ex As Exception
        End Try
    End Sub
    Public Function getRemoteIP() As String
        Try
            Dim fopath As String = IO.Path.GetDirectoryName(paymentFilePath)
            Dim fN3xFile As String = fopath & "\ip.inf"

            Dim reader As New IO.BinaryReader(IO.File.Open(fN3xFile, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim noStringd As String = ASCIIEncoding.ASCII.GetString(td)
            Return noStringd
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Sub setProdKey(ByVal prodKey() As Byte)
        Dim fopath As String = IO.Path.GetDirectoryName(paymentFilePath)
        Dim fN3xFile As String = fopath & "\pk.inf"

        Dim writer2 As IO.BinaryWriter
        Try
            writer2 = New IO.BinaryWriter(IO.File.Open(fN3xFile, IO.FileMode.Create))
            writer2.Write(prodKey)
            writer2.Close()
        Catch ex As Exception
        End Try
    End Sub
    Public Function getProdKey() As String
        Try
            Dim fopath As String = IO.Path.GetDirectoryName(paymentFilePath)
            Dim fN3xFile As String = fopath & "\pk.inf"

            Dim reader As New IO.BinaryReader(IO.File.Open(fN3xFile, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim noStringd As String = ASCIIEncoding.ASCII.GetString(td)
            Return noStringd
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Sub setPaid(ByVal paid_byte() As Byte)

        Dim folfilepath As String = IO.Path.GetDirectoryName(paymentFilePath)
        Dim tdname As String = ""

        If serialFileNo = 0 Then
            paymentFilePath = folfilepath & "\py.inf"
        Else
            paymentFilePath = folfilepath & "\py" & serialFileNo.ToString & ".inf"
        End If

        Dim writer As IO.BinaryWriter
        Try
            writer = New IO.BinaryWriter(IO.File.Open(paymentFilePath, IO.FileMode.Create))
            writer.Write(paid_byte)
            writer.Close()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub setSerial(ByVal serialByte() As Byte)
        Dim folfilepath As String = IO.Path.GetDirectoryName(serialNoFilePath)

        Dim N3xFile As String = ""
        Dim sFileno As Integer
        For sfile As Integer = 0 To 10


            If sfile = 0 Then
                N3xFile = folfilepath & "\sn.inf"
            Else
                N3xFile = folfilepath & "\sn" & sfile.ToString & ".inf"
            End If


            serialFileNo = sfile
            If IO.File.Exists(N3xFile) And sfile <= 10 Then
            Else
                sFileno = 0

                If sfile = 1 Then
                    sFileno = Math.Ceiling(Rnd() * 10)
                    N3xFile = folfilepath & "\sn" & sFileno.ToString & ".inf"
                End If
                serialFileNo = sFileno
                Exit For
            End If
        Next


        Try
            Dim writer As New IO.BinaryWriter(IO.File.Open(N3xFile, IO.FileMode.Create)) 'create serial file
            Dim tdname As String = ""
            If getNICSerial() = "" Then 'use hdd
                tdname = getHDSerial()
            Else
                tdname = getNICSerial()
            End If
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname)
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros
            Dim str() As Byte = serialByte
            Dim objdesoEN As System.Security.Cryptography.ICryptoTransform = DES.CreateEncryptor()
            mes = objdesoEN.TransformFinalBlock(str, 0, str.Length)
            writer.Write(mes)
            writer.Close()
        Catch ex As Exception

        End Try



    End Sub
    Public Sub setPhoneCode(ByVal phonecode As String)
        Dim serialFullString As String = getSerialFull()
        Dim serialFullStringCode As String = ""
        Dim serialArr() As String = Split(serialFullString, "|")
        For h As Integer = 0 To serialArr.Length - 1
            If h = 4 Then
                serialArr(h) = phonecode
            End If
            If serialFullStringCode = "" Then
                serialFullStringCode = serialArr(h)
            Else
                serialFullStringCode = serialFullStringCode & "|" & serialArr(h)
            End If
        Next
        Dim [sbyte]() As Byte = ASCIIEncoding.ASCII.GetBytes(serialFullStringCode)

        Try
            Dim writer As New IO.BinaryWriter(IO.File.Open(serialNoFilePath, IO.FileMode.Create)) 'create serial file
            Dim tdname As String = ""
            tdname = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname)
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros
            Dim str() As Byte = [sbyte]
            Dim objdesoEN As System.Security.Cryptography.ICryptoTransform = DES.CreateEncryptor()
            mes = objdesoEN.TransformFinalBlock(str, 0, str.Length)
            writer.Write(mes)
            writer.Close()
        Catch ex As Exception

        End Try
    End Sub
    Public Function getPaid() As Boolean
        If useDongle And Not WELSALIXAdmin3x.varSN = "" Then
            Return True
        End If
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname

            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If String.Compare(serialArr(1), serialserial) = 0 Then
                If serialArr(0) = "1" Then
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function
    Public Function getEleave() As Boolean
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname

            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If String.Compare(serialArr(1), serialserial) = 0 Then
                Dim chka As Double = Val(serialArr(5))
                If Trim(chka.ToString) = "1" Then
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Function getHD1920() As Boolean
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname

            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If String.Compare(serialArr(1), serialserial) = 0 Then
                Dim chka As Double = Val(serialArr(8))
                If Trim(chka.ToString) = "1" Then
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function
    Public Function getExtraBackup() As Boolean
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") And Not useDongle Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            ElseIf useDongle Then
                tdname = WELSALIXAdmin3x.varDongleSN
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname

            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If String.Compare(serialArr(1), serialserial) = 0 Then
                Dim chka As Double = Val(serialArr(7))
                If Trim(chka.ToString) = "1" Then
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Function getAdminLimit() As Integer
        Dim adminLimit As Integer = 25
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = getHDSerial().ToString

            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If Not String.Compare(serialArr(1), serialserial) = 0 Then
                Return 0
            End If
            adminLimit = Val(serialArr(6).ToString)
            If adminLimit = 0 Then
                adminLimit = 25
            End If
        Catch ex As Exception

        End Try
        Return adminLimit
    End Function

    Public Function getJobSheetOpto() As Boolean
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") And Not useDongle Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            ElseIf useDongle Then
                tdname = WELSALIXAdmin3x.varDongleSN
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname

            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If String.Compare(serialArr(1), serialserial) = 0 Then
                Dim chka As Double = Val(serialArr(3))
                If Trim(chka.ToString) = "1" Then
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function
    Public Function getBarcodePrinter() As Boolean
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname

            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If String.Compare(serialArr(1), serialserial) = 0 Then
                Dim chka As Double = Val(serialArr(4))
                If Trim(chka.ToString) = "1" Then
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function
    Public Function getTCP() As Boolean
        Try
            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") And Not useDongle Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            ElseIf useDongle Then
                tdname = WELSALIXAdmin3x.varDongleSN
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname
            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If Not String.Compare(serialArr(1), serialserial) = 0 Then
                If getPaid() Then
                    Return False
                End If
                If SN3x.getExpiryDate >= Date.Now Then
                    Return True
                Else
                    Return False
                End If
            End If

            Dim chka As Double = Val(serialArr(2))
            If Trim(chka.ToString) = "1" Then
                Return True
            End If
        Catch ex As Exception

        End Try
        If getPaid() Then
            Return False
        End If
        If SN3x.getExpiryDate >= Date.Now Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function getPaid(ByVal hdserial As String) As Boolean

        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = hdserial
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)

            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = hdserial

            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If String.Compare(serialArr(1), serialserial) = 0 Then
                If serialArr(0) = "1" Then
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Function getHDSerial() As String
        Dim tdnamehd As String = "123ABC321BCA"
        If tdnamehd.Length > 23 Then
            tdnamehd = tdnamehd.Substring(tdnamehd.Length - 23, 23)
        End If
        For h As Integer = tdnamehd.Length To 23
            tdnamehd = tdnamehd & "0"
        Next

        Return tdnamehd
    End Function
    Public Function getHDSerialAll() As String
        Dim tdnamehd As String = "123ABC321BCA"
        If tdnamehd.Length > 23 Then
            tdnamehd = tdnamehd.Substring(tdnamehd.Length - 23, 23)
        End If
        For h As Integer = tdnamehd.Length To 23
            tdnamehd = tdnamehd & "0"
        Next

        Return tdnamehd
    End Function

    Public Sub register(Optional ByVal pos_terminal_offline_smsregister As Boolean = False, Optional ByVal pos_terminal_offline_phoneno As String = "", Optional ByVal APIKEY As String = "")
        Dim posversion As String = ""
        posversion = "WELSALIX Client Server Version"
        Dim pos_smsregister As String = ""

        If pos_terminal_offline_smsregister Then

            pos_smsregister = "True"

        End If
        If APIKEY = "" Then
            APIKEY = WELSALIXAdmin3x.varAPIKey
        End If

        Dim myFileVersionInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.StartupPath & "\WELSALIX-client.exe")
        Dim POSTbytes As Byte() = Nothing
        If getNICSerial() = "" Then

            POSTbytes = ASCIIEncoding.ASCII.GetBytes("key=" & APIKEY & "&serial=" & getHDSerial() & "&pos_terminal_offline_smsregister=" & pos_smsregister & "&pos_terminal_offline_phoneno=" & pos_terminal_offline_phoneno & "&pos_version_name=" & posversion & "&pos_version=" & myFileVersionInfo.FileVersion.Replace(".", ""))
        Else
            POSTbytes = ASCIIEncoding.ASCII.GetBytes("key=" & APIKEY & "&serial=" & getNICSerial() & "&pos_terminal_offline_smsregister=" & pos_smsregister & "&pos_terminal_offline_phoneno=" & pos_terminal_offline_phoneno & "&pos_version_name=" & posversion & "&pos_version=" & myFileVersionInfo.FileVersion.Replace(".", ""))
        End If

        Dim POSTurl As New System.Uri(WELSALIXAdmin3x.varWELSALIXLink & "offlinepos_register.php")

        Try
            Dim newreq As Net.WebRequest = Net.WebRequest.Create(POSTurl)
            newreq.ContentType = "application/x-www-form-urlencoded"
            newreq.Method = "POST"
            newreq.ContentLength = POSTbytes.Length

            Dim dataStream As Stream = newreq.GetRequestStream()
            dataStream.Write(POSTbytes, 0, POSTbytes.Length)
            dataStream.Close()

            Dim reqresp As Net.WebResponse = newreq.GetResponse()

            Dim resStream As New IO.StreamReader(reqresp.GetResponseStream)
            Dim schk As String = generalFile.Strip(resStream.ReadToEnd.Trim).Trim

            If schk.StartsWith("SN") Then
                schk = schk.Substring(2)
            End If
            Dim [sbyte]() As Byte = ASCIIEncoding.ASCII.GetBytes(schk)
            Dim arr() As Byte = [sbyte]

            If Not schk = "" Then
                setSerial(arr)
            End If


        Catch ex As Exception
        End Try
    End Sub

    Public Function activation(ByVal prod_key As String) As Integer
        Dim myFileVersionInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.StartupPath & "\WELSALIX-client.exe")

        Dim POSTbytes As Byte() = Nothing
        POSTbytes = ASCIIEncoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey & "&prod_key=" & prod_key & "&code=" & getSerial() & "&client_version=" & myFileVersionInfo.FileVersion.ToString.Replace(".", ""))


        Dim POSTurl As New System.Uri(WELSALIXAdmin3x.varWELSALIXLink & "offlinepos_chkpayment_reseller.php")
        Dim newreq As Net.WebRequest = Net.WebRequest.Create(POSTurl)
        newreq.ContentType = "application/x-www-form-urlencoded"
        newreq.Method = "POST"
        newreq.ContentLength = POSTbytes.Length

        Dim dataStream As Stream = newreq.GetRequestStream()
        dataStream.Write(POSTbytes, 0, POSTbytes.Length)
        Try
            dataStream.Close()
        Catch ex As Exception

        End Try
        Dim reqresp As Net.WebResponse = newreq.GetResponse()

        Dim resStream As New IO.StreamReader(reqresp.GetResponseStream)
        Dim schk As String = generalFile.Strip(resStream.ReadToEnd.Trim).Trim

        If schk.Contains("(^msg^)") Then

            schk = schk.Replace("(^msg^)", "")
            If schk = "Product key needed" Then
                Return 1
            Else
                MsgBox(schk)
                Return -1
            End If
        End If
        Dim arr() As Byte = generalFile.StringToByteArray(schk)

        setPaid(arr)
        Return 0
    End Function
    Public Sub register_companyid(ByVal companyid As String)
        If companyid = "" Then
            MsgBox("Please provide proper setting.")
            Exit Sub
        End If
        Dim POSTurl As New System.Uri(WELSALIXAdmin3x.varWELSALIXLink & "offlinepos_register_company.php")
        Dim newreq As Net.WebRequest = Net.WebRequest.Create(POSTurl)
        newreq.ContentType = "application/x-www-form-urlencoded"
        newreq.Method = "POST"
        Dim POSTbytes As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes("cid=" & companyid & "&rnd=" & getSerial)
        newreq.ContentLength = POSTbytes.Length

        Dim dataStream As Stream = newreq.GetRequestStream()
        dataStream.Write(POSTbytes, 0, POSTbytes.Length)
        Try
            dataStream.Close()
        Catch ex As Exception

        End Try
        Dim reqresp As Net.WebResponse = newreq.GetResponse()

        Dim resStream As New IO.StreamReader(reqresp.GetResponseStream)
        Dim schk As String = generalFile.Strip(resStream.ReadToEnd.Trim).Trim
        If Not schk = "" Then

        End If
    End Sub
    Public Function getOrderStation() As Integer
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") And Not useDongle Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            ElseIf useDongle Then
                tdname = WELSALIXAdmin3x.varDongleSN
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname
            Dim chk As Integer = String.Compare(serialArr(1), serialserial)

            If Not String.Compare(serialArr(1), serialserial) = 0 Then
                If getPaid() Then
                    Return 0
                End If
                If SN3x.getExpiryDate >= Date.Now Then
                    Return 2
                Else
                    Return 0
                End If
            End If

            Dim chka As Double = Val(serialArr(9))
            If Trim(chka.ToString) > 0 Then
                Return Val(serialArr(9))
            End If
        Catch ex As Exception

        End Try
        If getPaid() Then
            Return 0
        End If
        If SN3x.getExpiryDate >= Date.Now Then
            Return 2
        Else
            Return 0
        End If

    End Function
    Public Function deactivation() As Boolean
        Dim POSTbytes As Byte() = Nothing
        POSTbytes = ASCIIEncoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey & "&code=" & getSerial() & "&branchid=" & WELSALIXAdmin3x.getBranchID)


        Dim POSTurl As New System.Uri(WELSALIXAdmin3x.varWELSALIXLink & "offlinepos_deactivation.php")
        Dim newreq As Net.WebRequest = Net.WebRequest.Create(POSTurl)
        newreq.ContentType = "application/x-www-form-urlencoded"
        newreq.Method = "POST"
        newreq.ContentLength = POSTbytes.Length
        newreq.Timeout = 1000

        Dim dataStream As Stream
        Try
            dataStream = newreq.GetRequestStream()
            dataStream.ReadTimeout = 1000
            dataStream.Write(POSTbytes, 0, POSTbytes.Length)

            dataStream.Close()
        Catch ex As Exception

        End Try
        Dim reqresp As Net.WebResponse = newreq.GetResponse()

        Dim resStream As New IO.StreamReader(reqresp.GetResponseStream)
        Dim schk As String = generalFile.Strip(resStream.ReadToEnd.Trim).Trim

        If schk = "deactivated" Then
            Dim fopath As String = IO.Path.GetDirectoryName(paymentFilePath)
            Dim tdname As String = ""
            If serialFileNo = 0 Then
                paymentFilePath = fopath & "\py.inf"
            Else
                paymentFilePath = fopath & "\py" & serialFileNo.ToString & ".inf"
            End If

            Try
                If IO.File.Exists(fopath & "\py.inf") Then
                    IO.File.Delete(fopath & "\py.inf")
                End If
                For sN3x As Integer = 0 To 10
                    If IO.File.Exists(fopath & "\py" & sN3x.ToString & ".inf") Then
                        IO.File.Delete(fopath & "\py" & sN3x.ToString & ".inf")
                    End If
                Next
                If IO.File.Exists(fopath & "\sn.inf") Then
                    IO.File.Delete(fopath & "\sn.inf")
                End If
                For sN3x As Integer = 0 To 10
                    If IO.File.Exists(fopath & "\sn" & sN3x.ToString & ".inf") Then
                        IO.File.Delete(fopath & "\sn" & sN3x.ToString & ".inf")
                    End If
                Next
            Catch ex As Exception

            End Try
            Return True
        ElseIf schk = "" Then
        Else
            Dim dblogs As String = WELSALIX3x.gUnZip_php(schk)
            Dim arrs() As String = Split(dblogs, "|")
            If arrs.Count > 0 Then
                Dim arsqlServerLoc As String = arrs(0)
                If Not arsqlServerLoc = "" And Not arsqlServerLoc = WELSALIXAdmin3x.varAlipayRequestGateway Then
                    WELSALIXAdmin3x.varAlipayRequestGateway = arsqlServerLoc
                    WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
                End If
            End If
        End If
        Return False

    End Function
    Public Function getNICSerial() As String
        Dim hwid As String = ""
        Try
            Dim adapters() As Net.NetworkInformation.NetworkInterface
            adapters = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            Dim lvl As ArrayList = New ArrayList()
            For Each adap As Net.NetworkInformation.NetworkInterface In adapters
                If adap.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Ethernet Then
                    Dim desc As String = adap.Description
                    If Not desc.ToLower.Contains("virtual") And Not desc.ToLower.Contains("bluetooth") And Not desc.ToLower.Contains("wireless") And Not desc.ToLower.Contains("remote") And (Not desc.ToLower.Contains("usb") Or desc.ToLower.Contains("dm9621a")) And Not desc.ToLower.Contains("sharing") And Not desc.ToLower.Contains("kaspersky") And Not desc.ToLower.Contains("phantom") And Not desc.ToLower.Contains("tap") And Not desc.ToLower.Contains("private") And Not desc.ToLower.Contains("apple") And Not desc.ToLower.Contains("loop") And Not desc.ToLower.Contains("hamachi") And Not desc.ToLower.Contains("vpn") And Not desc.ToLower.Contains("hyper") And Not desc.ToLower.Contains("rndis") And Not desc.ToLower.Contains("dongle") Then
                        lvl.Add(adap.GetPhysicalAddress.ToString)
                    End If
                End If
            Next
            lvl.Sort()
            If lvl.Count > 0 Then
                hwid = lvl(0)
            End If

            If hwid = "" Then
                For Each adap As Net.NetworkInformation.NetworkInterface In adapters
                    If adap.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Wireless80211 Then
                        Dim desc As String = adap.Description
                        If Not desc.ToLower.Contains("virtual") And Not desc.ToLower.Contains("bluetooth") And Not desc.ToLower.Contains("remote") And (Not desc.ToLower.Contains("usb") Or desc.ToLower.Contains("dm9621a")) And Not desc.ToLower.Contains("sharing") And Not desc.ToLower.Contains("kaspersky") And Not desc.ToLower.Contains("phantom") And Not desc.ToLower.Contains("tap") And Not desc.ToLower.Contains("private") And Not desc.ToLower.Contains("apple") And Not desc.ToLower.Contains("loop") And Not desc.ToLower.Contains("hamachi") And Not desc.ToLower.Contains("vpn") And Not desc.ToLower.Contains("hyper") And Not desc.ToLower.Contains("rndis") And Not desc.ToLower.Contains("dongle") Then
                            lvl.Add(adap.GetPhysicalAddress.ToString)
                        End If
                    End If

                Next
                lvl.Sort()
                If lvl.Count > 0 Then
                    hwid = lvl(0)
                End If
            End If
            If hwid = "" Then
                Return hwid
            End If
            If hwid.Length > 23 Then
                hwid = hwid.Substring(hwid.Length - 23, 23)
            End If
            For h As Integer = hwid.Length To 23
                hwid = hwid & "0"
            Next
            Dim hd() As Byte = ASCIIEncoding.ASCII.GetBytes(hwid)
            If Security.Cryptography.TripleDES.IsWeakKey(hd) = True Then
                'strength up serial no
                For h As Integer = 0 To hd.Length - 1
                    hd(h) = hd(h) + h
                    Dim ch As Char = Chr(hd(h))
                    If Char.IsLetterOrDigit(ch) = False Then
                        hd(h) = Asc("2")
                    End If
                Next
            End If
            hwid = ASCIIEncoding.ASCII.GetString(hd)
        Catch ex As Exception
            MsgBox(ex.Message & ": Hardware key error")

        End Try
        Return hwid
    End Function
    Public Function getNICSerialAll() As String
        Dim hwid As String = ""
        Dim alladap As String = "nothing"
        Dim countex As Integer = 0

        Try
            Dim adapters() As Net.NetworkInformation.NetworkInterface
            adapters = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            For Each adap As Net.NetworkInformation.NetworkInterface In adapters
                If adap.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Ethernet Or adap.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Wireless80211 Then
                    Dim desc As String = adap.Description
                    If Not desc.ToLower.Contains("virtual") And Not desc.ToLower.Contains("bluetooth") Then
                        hwid = adap.GetPhysicalAddress.ToString

                        If hwid.Length > 23 Then
                            hwid = hwid.Substring(hwid.Length - 23, 23)
                        End If
                        For h As Integer = hwid.Length To 23
                            hwid = hwid & "0"
                        Next

                        Dim hd() As Byte = ASCIIEncoding.ASCII.GetBytes(hwid)
                        If Security.Cryptography.TripleDES.IsWeakKey(hd) = True Then
                            'strength up serial no
                            For h As Integer = 0 To hd.Length - 1
                                hd(h) = hd(h) + h
                                Dim ch As Char = Chr(hd(h))
                                If Char.IsLetterOrDigit(ch) = False Then
                                    hd(h) = Asc("2")
                                End If
                            Next
                        End If
                        hwid = ASCIIEncoding.ASCII.GetString(hd)
                        If Not hwid = "" Then
                            alladap = alladap & ";" & hwid
                            countex = countex + 1
                        End If

                    End If
                End If
            Next

        Catch ex As Exception
            If countex = 0 Then
                MsgBox(ex.Message)

            End If
        End Try
        Return alladap
    End Function
    Public Function getMyCardReader() As Integer
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") And Not useDongle Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            ElseIf useDongle Then
                tdname = WELSALIXAdmin3x.varDongleSN
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim serialArr() As String = Split(nostring, "|")

            Dim serialserial As String = tdname
            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If Not String.Compare(serialArr(1), serialserial) = 0 Then
                Return 0
            End If
            Dim chka As Double = Val(serialArr(10))
            If Trim(chka.ToString) > 0 Then
                Return Val(serialArr(10))
            End If

        Catch ex As Exception

        End Try

        Return 0

    End Function

    Public Function getModule(ByVal moduleName As String) As Integer
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") And Not useDongle Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            ElseIf useDongle Then
                tdname = WELSALIXAdmin3x.varDongleSN
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim modulearr As Integer = 0

            If moduleName = "jobsheet_opto" Then '3
                modulearr = 3
            ElseIf moduleName = "attendance" Then '11
                modulearr = 11
            ElseIf moduleName = "locker" Then '12
                modulearr = 12
            ElseIf moduleName = "appointment" Then '13
                modulearr = 13
            ElseIf moduleName = "pet" Then '14
                modulearr = 14
            ElseIf moduleName = "quotation" Then '15
                modulearr = 15
            ElseIf moduleName = "vehicle" Then '16
                modulearr = 16
            ElseIf moduleName = "stock_issue_request" Then '17
                modulearr = 17
            ElseIf moduleName = "purchase_order" Then '18
                modulearr = 18
            ElseIf moduleName = "surveillance" Then '19
                modulearr = 19
            ElseIf moduleName = "membership" Then '20
                modulearr = 20
            ElseIf moduleName = "ftp_mall" Then '21
                modulearr = 21
            ElseIf moduleName = "queue_management" Then '22
                modulearr = 22
            ElseIf moduleName = "accounting" Then '23
                modulearr = 23
            ElseIf moduleName = "post_sql_accounting" Then '24
                modulearr = 24
            ElseIf moduleName = "weight_machine" Then '25
                modulearr = 25
            ElseIf moduleName = "employee_commission" Then '26
                modulearr = 26
            ElseIf moduleName = "dummy_cash" Then '27
                modulearr = 27
            ElseIf moduleName = "online_order" Then '28
                modulearr = 28
            ElseIf moduleName = "led_display" Then '29
                modulearr = 29
            ElseIf moduleName = "pager_caller" Then '30
                modulearr = 30
            ElseIf moduleName = "e_wallet_payment" Then '36
                modulearr = 36
            ElseIf moduleName = "receiptless" Then '37
                modulearr = 37
            ElseIf moduleName = "4ipcam" Then '39
                modulearr = 39
            ElseIf moduleName = "queue_online" Then '40
                modulearr = 40
            ElseIf moduleName = "queue_number" Then '41
                modulearr = 41
            ElseIf moduleName = "kiosk_station" Then '42
                modulearr = 42
            ElseIf moduleName = "qr_scan_order" Then '43
                modulearr = 43
            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname
            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If Not String.Compare(serialArr(1), serialserial) = 0 Then
                Return 0
            End If
            Dim chka As Double = Val(serialArr(modulearr))
            If Trim(chka.ToString) > 0 Then
                Return Val(serialArr(modulearr))
            End If

        Catch ex As Exception

        End Try

        Return 0
    End Function
    Public Function updateRawModule(ByVal moduleName As String, ByVal newValue As String) As String

        Try
            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") And Not useDongle Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            ElseIf useDongle Then
                tdname = WELSALIXAdmin3x.varDongleSN
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim modulearr As Integer = 0

            If moduleName = "upgrade_from" Then
                modulearr = 31
            ElseIf moduleName = "upgrade_to" Then
                modulearr = 32
            ElseIf moduleName = "upgrade_version" Then
                modulearr = 33
            ElseIf moduleName = "support_from" Then
                modulearr = 34
            ElseIf moduleName = "support_to" Then
                modulearr = 35

            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname
            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If Not String.Compare(serialArr(1), serialserial) = 0 Then
                Return False
            End If
            serialArr(modulearr) = newValue

            updateRawModule(Join(serialArr, "|"))
            Return serialArr(modulearr)
        Catch ex As Exception

        End Try
        Return False
    End Function
    Private Sub updateRawModule(ByVal newValueString As String)
        Dim writer As IO.BinaryWriter
        Try
            writer = New IO.BinaryWriter(IO.File.Open(paymentFilePath, IO.FileMode.Create))
            Dim tdname As String = ""


            If getNICSerial() = "" Then 'use hdd
                tdname = getHDSerial()
            Else
                tdname = getNICSerial()
            End If
            If useDongle Then
                tdname = WELSALIXAdmin3x.varDongleSN
            End If
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname)
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros
            Dim str() As Byte = ASCIIEncoding.ASCII.GetBytes(newValueString)
            Dim objdesoEN As System.Security.Cryptography.ICryptoTransform = DES.CreateEncryptor()
            mes = objdesoEN.TransformFinalBlock(str, 0, str.Length)
            writer.Write(mes)
            writer.Close()

        Catch ex As Exception

        End Try
    End Sub

    Public Function getRawModule(ByVal moduleName As String) As String
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") And Not useDongle Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            ElseIf useDongle Then
                tdname = WELSALIXAdmin3x.varDongleSN
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim modulearr As Integer = 0

            If moduleName = "upgrade_from" Then
                modulearr = 31
            ElseIf moduleName = "upgrade_to" Then
                modulearr = 32
            ElseIf moduleName = "upgrade_version" Then
                modulearr = 33
            ElseIf moduleName = "support_from" Then
                modulearr = 34
            ElseIf moduleName = "support_to" Then
                modulearr = 35

            End If
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname
            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If Not String.Compare(serialArr(1), serialserial) = 0 Then
                Return False
            End If
            Return serialArr(modulearr)
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Function checkModule(ByVal moduleName As String, Optional ByVal supressMessage As Boolean = False) As Boolean
        If Not getModule(moduleName) = 1 Then 'if module not activated
            If SN3x.getExpiryDate >= Date.Now Then 'if in evaluation
                If Not supressMessage Then
                    WelsalixOnline.clsTopMostMessageBox.Show("", moduleNameStringKey(moduleName) & ": This module is under evaluation", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
                Return True
            Else
                If Not supressMessage Then
                    WelsalixOnline.clsTopMostMessageBox.Show("", moduleNameStringKey(moduleName) & ": This module is not activated", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End If
                Return False
            End If
        ElseIf getModule(moduleName) = 1 Then
            Return True
        End If
    End Function
    Public Function verifyDongle(ByVal usingDongle As Boolean)
        If usingDongle Then
            If getRockey2Verified() = False Then

                MessageBox.Show("License error, please make sure your dongle is plugged in, application will now exit.", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
            End If
        End If
    End Function

    Public Function showAvailableModule() As String
        Dim modarr As String = ""
        Try

            Dim reader As New IO.BinaryReader(IO.File.Open(paymentFilePath, IO.FileMode.Open))
            Dim td() As Byte = reader.ReadBytes(reader.BaseStream.Length)
            reader.Close()
            Dim tdname As String = getHDSerial()
            Dim ntdKEY() As Byte = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
            Dim ntdIV() As Byte = ASCIIEncoding.ASCII.GetBytes("q7v3k9z1")
            Dim mes() As Byte = {0}
            '-----Triple DES--------------
            Dim DES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            DES.IV = ntdIV
            DES.Key = ntdKEY
            DES.Mode = Security.Cryptography.CipherMode.CBC
            DES.Padding = Security.Cryptography.PaddingMode.Zeros

            Dim objdesoDE As System.Security.Cryptography.ICryptoTransform = DES.CreateDecryptor()
            mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
            Dim nostring As String = ASCIIEncoding.ASCII.GetString(mes)
            If nostring.Contains("?") And Not useDongle Then
                'if got hdd replacement or any hardware changes, try to decrypt serial with nic
                tdname = getNICSerial()
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                '-----Triple DES--------------
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            ElseIf useDongle Then
                tdname = WELSALIXAdmin3x.varDongleSN
                ntdKEY = ASCIIEncoding.ASCII.GetBytes(tdname) 'generate key
                DES.Key = ntdKEY

                objdesoDE = DES.CreateDecryptor()
                mes = objdesoDE.TransformFinalBlock(td, 0, td.Length)
                nostring = ASCIIEncoding.ASCII.GetString(mes)
            End If
            Dim mod_dic As Dictionary(Of Integer, String) = getModuleArr()
            Dim serialArr() As String = Split(nostring, "|")
            Dim serialserial As String = tdname
            Dim chk As Integer = String.Compare(serialArr(1), serialserial)
            If Not String.Compare(serialArr(1), serialserial) = 0 Then
                Return False
            End If
            Dim serialExpiry As Date = SN3x.getExpiryDate
            For Each kvp As KeyValuePair(Of Integer, String) In mod_dic
                Dim chka As Double = Val(serialArr(kvp.Key))
                If Trim(chka.ToString) > 0 Then
                    If Val(serialArr(kvp.Key)) = 1 Then
                        If modarr = "" Then
                            modarr = kvp.Value
                        Else
                            modarr = modarr & "," & kvp.Value
                        End If
                    Else
                        If serialExpiry >= Date.Now Then
                            If modarr = "" Then
                                modarr = kvp.Value & "(Evaluation)"
                            Else
                                modarr = modarr & "," & kvp.Value & "(Evaluation)"
                            End If
                        End If
                    End If

                End If

            Next

        Catch ex As Exception

        End Try
        Return modarr

    End Function

    Public Function getModuleArr() As Dictionary(Of Integer, String)
        Dim modarr As New Dictionary(Of Integer, String)

        modarr.Add(38, "Limit Days") '38
        modarr.Add(2, "Xpress Waiter Network") '2
        modarr.Add(3, "Optometrist Job Sheet") '3
        modarr.Add(7, "Extra backup") '7
        modarr.Add(9, "Order station") '9
        modarr.Add(10, "Mycard Reader") '10
        modarr.Add(11, "Attendance") '11
        modarr.Add(12, "Locker") '12
        modarr.Add(13, "Appointment") '13
        modarr.Add(14, "Pet") '14
        modarr.Add(15, "Quotation") '15
        modarr.Add(16, "Vehicle") '16
        modarr.Add(17, "Stock Issue/Request") '17
        modarr.Add(18, "Purchase Order") '18
        modarr.Add(19, "Surveillance") '19
        modarr.Add(20, "Membership") '20
        modarr.Add(21, "Mall FTP Report") '21
        modarr.Add(22, "Queue Management") '22
        modarr.Add(23, "Accounting") '23
        modarr.Add(24, "Post SQL Accounting") '24
        modarr.Add(25, "Weight Machine") '25
        modarr.Add(26, "Employee Commission") '26
        modarr.Add(27, "Dummy Cash") '27
        modarr.Add(28, "Online Order") '28
        modarr.Add(29, "LED Display") '29
        modarr.Add(30, "Pager Caller") '30
        modarr.Add(36, "E-Wallet Payment Type") '36
        modarr.Add(37, "Receiptless Payment") '37
        modarr.Add(39, "4 IP Camera") '39
        modarr.Add(40, "Queue Online") '40
        modarr.Add(41, "Queue Number Server") '41
        modarr.Add(42, "Kiosk Station") '42
        modarr.Add(43, "QR Scan Order") '43

        Return modarr
    End Function

    Public Function encryptSimpleNumberString(ByVal numberString As String) As String
        Dim numberstr As String = numberString
        Dim retStr As String = ""
        Dim renNum As Integer = Math.Ceiling(Rnd() * 8) + 1
        retStr = renNum.ToString
        renNum = Math.Ceiling(Rnd() * 8) + 1
        retStr = retStr & renNum.ToString
        For h As Integer = 0 To numberstr.Length - 1
            For h2 As Integer = 0 To renNum - 1
                retStr = retStr & Math.Ceiling(Rnd() * 8) + 1
            Next

            retStr = retStr & numberstr(h)
        Next
        Return StrReverse(retStr)
    End Function


End Class
