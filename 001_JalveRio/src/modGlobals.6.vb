' Shared helpers for the rest of the program, most of them working off the module-level WELSALIX3x
' and WELSALIXAdmin3x objects (also reachable through the BMO-named aliases) and the company id
' they carry. Most database helpers take a command from getCmd, open its connection, run one
' statement and close it again. checkAgreement builds on verifyAgreement and
' updateVerifiedAgreement to gate start-up on a recorded acceptance. Raw printing funnels through
' SendBytesToPrinter, which calls the spooler in open, start-document, start-page, write, end
' order; the file and string variants only prepare unmanaged bytes for it.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports ixlavel
Imports System.Threading
Imports System.Net

Partial Module modGlobals

    ''' <summary>The older names of the settings and web-service objects: the same objects as WELSALIXAdmin3x, WELSALIX3x and WELSALIXAdmin3x_local.</summary>
    Public Property BMOAdmin3x As clsAdmin3x
        Get
            Return WELSALIXAdmin3x
        End Get
        Set(ByVal value As clsAdmin3x)
            WELSALIXAdmin3x = value
        End Set
    End Property
    Public Property BMO3x As WelsalixOnline
        Get
            Return WELSALIX3x
        End Get
        Set(ByVal value As WelsalixOnline)
            WELSALIX3x = value
        End Set
    End Property
    Public Property BMOAdmin3x_local As clsAdmin3x_local
        Get
            Return WELSALIXAdmin3x_local
        End Get
        Set(ByVal value As clsAdmin3x_local)
            WELSALIXAdmin3x_local = value
        End Set
    End Property

    'Structure needed to tell the spooler information about our document
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Public Structure DOCINFOW
        ''' <summary>
        ''' Field order is the marshaling order the spooler reads: name, output file, data type.
        ''' SendBytesToPrinter leaves pOutputFile Nothing, which marshals as a null pointer.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Public pDocName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public pOutputFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public pDataType As String
    End Structure

    ''' <summary>
    ''' Writes one sync_history row with a fresh GUID key, the current company, the local time and
    ''' offline '1'. description must not be Nothing, and a longer text is cut before qualifySQL
    ''' escapes it: 300 characters in, the first 250 kept.
    ''' </summary>
    Private Sub saveSyncHistory(ByVal description As String)

        Dim Connection = getCmd(), cmdtext = ""
        Connection.Connection.Open()

        If description.Length > 250 Then
            description = description.Substring(0, 250)
        End If

        cmdtext = ""
        Dim ruid As String = Guid.NewGuid.ToString
        cmdtext = "insert into sync_history(sync_history_uuid, companyid, sync_history_time, sync_history_desc, offline) values('" + ruid + "', '" + WELSALIX3x.companyid + "', '" + Now.ToString("yyyy-MM-dd HH:mm:ss") + "', '" + qualifySQL(description) + "', '1');"

        Connection.CommandText = cmdtext
        Connection.ExecuteNonQuery()

        Connection.Connection.Close()

    End Sub

    ''' <summary>
    ''' Picks KnownColor names by position: Enum.GetValues returns the members sorted by value, and
    ''' only positions 27 through 166 inclusive are added, at most 140 names. arrColors has upper
    ''' bound tempColors.Length, so it holds one extra default-zero slot past the copied values; a
    ''' range reaching that slot would add the text 0.
    ''' </summary>
    Public Sub populateColorCbo(ByRef n As ComboBox)
        Dim result As Object = New Color
        Dim tempColors As Array = System.Enum.GetValues(GetType(KnownColor))
        Dim arrColors(tempColors.Length) As KnownColor
        Array.Copy(tempColors, arrColors, tempColors.Length)
        For ix As Integer = 0 To arrColors.Length - 1
            'determine the range by changing the values for ix
            If ix < 27 Or ix > 166 Then Continue For
            n.Items.Add(CType(arrColors(ix), KnownColor).ToString)
        Next

    End Sub


    ''' <summary>
    ''' Copies centrally managed tax and service-charge settings into WELSALIXAdmin3x and persists
    ''' them with saveSetting_Adhoc, but only when at least one of the two was pulled. The
    ''' service-charge text is read with Val after removing '%', and the presence of '%' alone picks
    ''' the type. For example, '10%' gives 10 and Percentage, '5' gives 5 and Amount, and an
    ''' enable_srvc_charge of '' or '0' gives disabled, because Val yields 0.
    ''' </summary>
    Private Sub checkCentralizeTaxAndSrvc()

        'get enabling
        Dim onlinetax As Boolean = False
        Try
            onlinetax = WELSALIX3x.getCentralized_tax_control()
        Catch ex As Exception
            'can ignore coz is solving problem of system upgrading from the lowest version
        End Try
        If onlinetax = True Then
            WELSALIXAdmin3x.varTaxEnabled = WELSALIX3x.getConfigPara("enable_tax")
            WELSALIXAdmin3x.varTaxType = WELSALIX3x.getOverallTax_type()
            WELSALIXAdmin3x.varTaxAmount = Val(WELSALIX3x.getOverallTax_txt())
        End If

        If WELSALIXAdmin3x.varSrvcOnline = True Then
            WELSALIXAdmin3x.varSrvcEnabled = Not (Val(WELSALIX3x.getConfigPara("enable_srvc_charge")) = 0)
            Dim srvc_val As String = WELSALIX3x.getConfigPara("overall_srvc_charge")
            WELSALIXAdmin3x.varSrvcAmount = Val(srvc_val.ToString.Replace("%", ""))
            If srvc_val.Contains("%") = True Then
                WELSALIXAdmin3x.varSrvcType = "Percentage"
            Else
                WELSALIXAdmin3x.varSrvcType = "Amount"
            End If

        End If

        If onlinetax = True Or WELSALIXAdmin3x.varSrvcOnline = True Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        End If

    End Sub
    ''' <summary>
    ''' Turns a key code plus the Shift state into the character code shown in the inline comments,
    ''' for 53 and 186 through 191 only. Every other code, and 53 without Shift, comes back
    ''' unchanged. For example, 188 gives 60 with Shift and 44 without.
    ''' </summary>
    Public Function checkShiftKeyEvent(ByVal shift As Boolean, ByVal keypressed As Integer) As Integer
        If keypressed = 53 Then
            If shift = True Then keypressed = 37 ' %
        ElseIf keypressed = 186 Then
            If shift = True Then
                keypressed = 58 ' :
            Else
                keypressed = 59 ' ;
            End If
        ElseIf keypressed = 187 Then
            If shift = True Then
                keypressed = 43 ' +
            Else
                keypressed = 61 ' =
            End If
        ElseIf keypressed = 188 Then
            If shift = True Then
                keypressed = 60 ' <
            Else
                keypressed = 44 ' ,
            End If
        ElseIf keypressed = 189 Then
            If shift = True Then
                keypressed = 95 ' _
            Else
                keypressed = 45 ' -
            End If
        ElseIf keypressed = 190 Then
            If shift = True Then
                keypressed = 62 ' >
            Else
                keypressed = 46 ' .
            End If
        ElseIf keypressed = 191 Then
            If shift = True Then
                keypressed = 63 ' ?
            Else
                keypressed = 47 ' /
            End If
        End If

        Return keypressed
    End Function

    ''' <summary>
    ''' Shows a modal box that blocks the caller until Ok is pressed. The auto-close timer gets an
    ''' interval but stays disabled, so the box never closes by itself.
    ''' </summary>
    Public Sub reportError(ByVal errorMsg As String)
        Dim topMsgBox = New frmTopMsgBox
        topMsgBox.RichTextBox1.Text = "An error occured while trying to process your request." + ChrW(13) + ChrW(10) + "Please submit the details below when reporting to developer." + ChrW(13) + ChrW(10) + ChrW(13) + ChrW(10) + "Error Details Start" + ChrW(13) + ChrW(10) + "-----------------------------" + ChrW(13) + ChrW(10) + errorMsg
        topMsgBox.RichTextBox1.Visible = True
        topMsgBox.Timer_autooff.Interval = 1500
        topMsgBox.Timer_autooff.Enabled = False
        topMsgBox.Button1.Visible = True
        topMsgBox.Button1.Text = "Ok"
        topMsgBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' The parameter hides the module-level WELSALIXAdmin3x. Each path changes only when its flag is set
    ''' and otherwise keeps its previous value.
    ''' </summary>
    Public Sub reloadSharedGlobal(ByVal WELSALIXAdmin3x As clsAdmin3x)
        If WELSALIXAdmin3x.varSharedImages = True Then
            ' The paths are plain concatenation: a folder 'D:\share' gives 'D:\share\img', while a
            ' folder ending in a backslash gives a doubled separator.
            generalImgPath = WELSALIXAdmin3x.varSharedFolder + "\img"
        End If

        If WELSALIXAdmin3x.varSharedAdmin = True Then
            generalAdminFileLoc = WELSALIXAdmin3x.varSharedFolder + "\oldbad.inf"
        End If
    End Sub

    ''' <summary>
    ''' Returns '' when the column is NULL, through COALESCE, and Nothing when no companyinfo row
    ''' matches, because ExecuteScalar then returns Nothing.
    ''' </summary>
    Public Function getComCountry() As String
        Dim claimC As SqlCommand = getCmd()
        claimC.Connection.Open()
        claimC.CommandText = "select COALESCE(companycountry, '') from companyinfo where companyid = '" + WELSALIX3x.companyid + "';"

        getComCountry = ""
        getComCountry = claimC.ExecuteScalar

        claimC.Connection.Close()

    End Function

    ''' <summary>
    ''' verifyAgreement reports any date before 2017 as absent, and this includes its 2001 fallback
    ''' for NULL. A re-confirmation date passes at once, and so does an agreement date at most 10
    ''' days old. An older agreement date asks for re-confirmation, and a missing one asks for first
    ''' agreement. Accepting (clicked = 1) stores the matching column; anything else calls
    ''' Application.Exit and returns False. For example, an agreement made 12 days ago and never
    ''' re-confirmed: 12 &gt; 10, so the dialog shows and acceptance sets re_confirm_agree.
    ''' </summary>
    Public Function checkAgreement(ByVal adminID As Integer) As Boolean
        If verifyAgreement(adminID, "re_confirm_agree").Year >= 2017 = True Then Return True

        Dim result As Date = verifyAgreement(adminID, "agreement_date")
        If result.Year >= 2017 = True And DateDiff(DateInterval.Day, result, Now()) > 10 Then
            frmAgreement.ShowDialog()
            If frmAgreement.clicked = 1 Then
                updateVerifiedAgreement(adminID, "re_confirm_agree")
                Return True
            Else
                Application.Exit()
                Return False
            End If
        ElseIf result.Year >= 2017 = True And DateDiff(DateInterval.Day, result, Now()) <= 10 Then
            Return True
        Else
            frmAgreement.ShowDialog()
            If frmAgreement.clicked = 1 Then
                updateVerifiedAgreement(adminID, "agreement_date")
                Return True
            Else
                Application.Exit()
                Return False
            End If
        End If
    End Function

    Public Function verifyAgreement(ByVal adminID As Integer, ByVal agreement As String) As Date
        Dim claimC As SqlCommand = getCmd(), cmdT As String = ""
        claimC.Connection.Open()

        cmdT = ""
        ' agreement is spliced in as both the column and its alias, so it must be an exact date
        ' column of admin. If several rows are read, the last one wins.
        cmdT = "select coalesce(" + agreement + ", '2001-01-01 00:00:00') as " + agreement + " from admin where admin_id = '" + adminID.ToString + "';"
        claimC.CommandText = cmdT
        Dim cReader As SqlDataReader = claimC.ExecuteReader
        verifyAgreement = Nothing
        While cReader.Read
            verifyAgreement = cReader(agreement)
        End While
        cReader.Close()

        claimC.Connection.Close()

        ' With no matching row the result stays the default Date, year 1. Any year below 2017
        ' returns Nothing, which is that same default.
        If verifyAgreement.Year >= 2017 Then Return verifyAgreement

        Return Nothing
    End Function

    Public Function updateVerifiedAgreement(ByVal adminID As Integer, ByVal agreement As String)
        Dim claimC As SqlCommand = getCmd()
        claimC.Connection.Open()

        Dim ip As String = ""
        Try
            ip = WELSALIX3x.checkExternalIP()
        Catch ex As Exception

        End Try

        Dim ipcolumn As String = ""
        If agreement = "agreement_date" Then
            ipcolumn = "agreement_ip"
        Else
            ipcolumn = "re_agree_ip"
        End If
        Dim cmdT As String = "update admin set " + agreement + " = getdate(), " + ipcolumn + " = @ip, offline = '2' where admin_id = '" + adminID.ToString + "';"

        cmdT = tsql_mysql.t_my_select(cmdT)

        claimC.CommandText = cmdT
        claimC.Parameters.AddWithValue("@ip", If(ip, ""))
        claimC.ExecuteNonQuery()

        claimC.Connection.Close()
    End Function

    Public Function clearVerifiedAgreement()
        Dim claimC As SqlCommand = getCmd()
        claimC.Connection.Open()

        ' No WHERE clause, so every admin row is reset. Each admin then meets the first-agreement
        ' dialog in checkAgreement, because NULL dates fall back to the 2001 default.
        claimC.CommandText = "update admin set agreement_date = null, re_confirm_agree = null, agreement_ip = '', re_agree_ip = '', offline = '2';"

        claimC.ExecuteNonQuery()

        claimC.Connection.Close()
    End Function


    ''' <summary>
    ''' Appends one timestamped line, creating the file if needed. SettingLoc and fileName are
    ''' joined without a separator, so SettingLoc must end with one. Any failure is swallowed after
    ''' closing the writer if it was opened, so a failed write is dropped silently.
    ''' </summary>
    Public Sub writeLog(ByVal dataString As String, ByVal fileName As String)
        Dim TextLine As String = ""
        Dim objReader As StreamWriter = Nothing
        Try
            objReader = New StreamWriter(SettingLoc + fileName, True)
            objReader.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + dataString)
            'Close the file
            objReader.Close()
        Catch Ex As Exception
            If objReader IsNot Nothing Then
                objReader.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The admin is found by the lower-cased usercode. The description gains the permission in
    ''' parentheses and the remark after a colon: 'Void', 'P2', 'late' gives 'Void(P2): late'.
    ''' </summary>
    Public Sub recordPasswordAuth(ByVal usercode As String, ByVal functionid As String, ByVal permissionToVerify2 As String, ByVal description As String, ByVal authType As String, ByVal remark As String)
        If WELSALIXAdmin3x.varRecordPasswordAuth = True Then
            Dim security_groupC = getCmd()
            security_groupC.Connection.Open()

            Dim admuuid As String = WELSALIX3x.getAdminUUID(WELSALIX3x.getAdminIDFromAdminUsercode(usercode.ToLower))

            If permissionToVerify2 <> "" Then
                description = description + "(" + permissionToVerify2 + ")"
            End If

            If remark <> "" Then
                description = description + ": " + remark
            End If

            Dim cmdtext As String = ""
            cmdtext = "insert into password_auth_log(password_auth_log_uuid, companyid, adminuuid, functionid, description, authdate, authType, offline) values('" + Guid.NewGuid.ToString + "', '" + WELSALIX3x.companyid + "', '" + admuuid + "', '" + functionid + "', '" + qualifySQL(description) + "', '" + Now.ToString("yyyy-MM-dd HH:mm:ss") + "', '" + authType + "', '1');"

            security_groupC.CommandText = cmdtext
            security_groupC.ExecuteNonQuery()

            security_groupC.Connection.Close()
        End If

    End Sub

    ''' <summary>
    ''' Depth-first walk with an explicit stack instead of recursion. Each directory contributes its
    ''' files before its subdirectories are pushed, so the last subdirectory listed is visited next.
    ''' A directory that cannot be read is skipped along with its whole subtree, and the walk goes
    ''' on; a missing start folder yields an empty list.
    ''' </summary>
    Public Function GetFilesRecursive(ByVal initial As String) As List(Of String)
        ' This list stores the results.
        Dim result As New List(Of String)

        ' This stack stores the directories to process.
        Dim stack As New Stack(Of String)

        ' Add the initial directory
        stack.Push(initial)

        ' Continue processing for each stacked directory
        Do Until (stack.Count = 0)
            ' Get top directory string
            Dim dir As String = stack.Pop

            Try
                ' Add all immediate file paths
                result.AddRange(Directory.GetFiles(dir, "*.*"))

                ' Loop through all subdirectories and add them to the stack.
                Dim directoryName As String
                For Each directoryName In Directory.GetDirectories(dir)
                    stack.Push(directoryName)
                Next

            Catch ex As Exception
            End Try
        Loop

        ' Return the list
        Return result
    End Function

    ''' <summary>
    ''' Returns '' when no branch matches. With duplicate names the first row the server returns
    ''' wins, and no ORDER BY fixes which one that is.
    ''' </summary>
    Public Function getbranchuuidViaBranchName(ByVal branch_name As String) As String
        Dim Connection = getCmd(), cmdtext = "Select COALESCE(branchuuid,'') as branchuuid From company_branch " _
        + "where branch_name='" + qualifySQL(branch_name) + "'", Adapter As SqlDataAdapter = getAdp(cmdtext)
        Dim ds As DataTable = New DataTable, result As String = ""
        Adapter.Fill(ds)

        If ds.Rows.Count > 0 Then
            result = ds(0)(0)
        End If

        Return result
    End Function

    Public Function setVersionName(ByVal strText As String) As String
        Dim pathArr() As String = Split(Application.StartupPath, "\")
        Dim Version As String = "v" + FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion.ToString()

        If strText.Contains(Version) = False Then
            Return " " + Version + " " + pathArr(pathArr.Count - 1).Replace("_", " ") + " " + If(WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") = True, "LocalDB", "")
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Skipped whenever win11cs.inf exists in DBloc. Otherwise it runs ALTER DATABASE on the
    ''' default LocalDB instance, with querystring appended as the option clause. Asynchronous
    ''' Processing=true enables the Begin/End pair; polling every 500 ms still blocks the caller,
    ''' and EndExecuteNonQuery rethrows any server error.
    ''' </summary>
    Public Sub setLOCALDBStatus(ByVal databaseName As String, ByVal querystring As String)
        If File.Exists(DBloc + "\win11cs.inf") = False Then
            Using connection As New SqlConnection(
                 "Data Source=(localdb)\mssqllocaldb;Integrated Security=True;" +
                 "Asynchronous Processing=true;")

                connection.Open()
                Dim command As New SqlCommand("alter database [" + databaseName + "] set " + querystring, connection)
                Dim result As IAsyncResult = command.BeginExecuteNonQuery()
                While Not result.IsCompleted
                    Thread.Sleep(500)                 'wait for a while.

                End While
                command.EndExecuteNonQuery(result)
                connection.Close()

            End Using
        End If

    End Sub

    ''' <summary>
    ''' The serial helpers run in create, open, read, close, destroy order, and close and destroy
    ''' run on every path. A failed open, or an exception from GetWeight, returns '' after a
    ''' message; GetWeight returning Nothing returns '0'.
    ''' </summary>
    Public Function getPS1XWeight() As String
        Dim retC As Integer
        retC = CreateComm()
        Dim retO As Boolean
        Dim result As String = ""
        retO = openport(WELSALIXAdmin3x.varWeightPort, WELSALIXAdmin3x.varWeightBaud)
        If retO = False Then
            MsgBox("Error connecting to weight machine.")
        Else
            Try
                result = GetWeight()
            Catch ex As Exception
                MsgBox("Error getting weight, please update your driver.")
            End Try

            If result Is Nothing Then
                MsgBox("Error getting weight, please update your driver.")
                result = "0"
            End If

        End If
        closeport()
        destroyComm()
        Return result
    End Function

    'Use this one first

    Public Function SendBytesToPrinter(ByVal szPrinterName As String, ByVal pBytes As IntPtr, ByVal dwCount As Int32) As Boolean

        ' Each EndPagePrinter, EndDocPrinter and ClosePrinter call runs only after its matching
        ' start succeeded. The result is WritePrinter's return alone, whatever count lands in
        ' dwWritten. A failed step shows a message naming it and gives False. The caller keeps
        ' ownership of pBytes and frees it.
        Dim hPrinter As IntPtr    'The printer handle
        Dim dwError As Int32      'Last error - in case there was trouble
        Dim di As New DOCINFOW    'describes the document
        Dim dwWritten As Int32    'The number of bytes written
        Dim bSuccess As Boolean   'Your success code

        'Set up the DOCINFO structure.
        With di
            .pDocName = "My Visual Basic .NET RAW Document"
            ' RAW hands the bytes to the printer without driver rendering, so they must already be
            ' in the printer's own command language.
            .pDataType = "RAW"
        End With

        'Assume failure unless you specifically succeed.
        bSuccess = False

        'Open the printer.

        If OpenPrinter(szPrinterName, hPrinter, IntPtr.Zero) Then
            If StartDocPrinter(hPrinter, 1, di) Then

                'now write to the printer here
                If StartPagePrinter(hPrinter) Then

                    'Write your printer-specific bytes to the printer.
                    bSuccess = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)

                    EndPagePrinter(hPrinter)

                Else
                    MsgBox("function call StartPagePrinter failed")
                End If
                EndDocPrinter(hPrinter)
            Else
                MsgBox("function call StartDocPrinter failed")
            End If
            ClosePrinter(hPrinter)
        Else
            MsgBox("function call OpenPrinter failed")
        End If

        'If you did not succeed, GetLastError may give more information
        'about why not.
        If bSuccess = False Then
            dwError = Marshal.GetLastWin32Error()
        End If
        Return bSuccess
    End Function ' SendBytesToPrinter()

    'use this to print images/graphics
    ' When the function is given a file name, it will open that file and send
    ' its contents to a printer.
    Public Function SendFileToPrinter(ByVal szPrinterName As String, ByVal szFileName As String) As Boolean

        ' Open the file.
        Dim fs As New FileStream(szFileName, FileMode.Open)

        ' Create a BinaryReader on the file.
        Dim br As New BinaryReader(fs)

        ' Dim an array of bytes large enough to hold the file's contents.
        Dim bytes(fs.Length) As Byte

        ' Read the file's contents into the array.
        bytes = br.ReadBytes(Convert.ToInt32(fs.Length))

        ' Allocate some unmanaged memory for those bytes.
        Dim pUnmanagedBytes As IntPtr = Marshal.AllocCoTaskMem(Convert.ToInt32(fs.Length))

        ' Copy the managed byte array into the unmanaged array.
        Marshal.Copy(bytes, 0, pUnmanagedBytes, Convert.ToInt32(fs.Length))

        ' Send the unmanaged bytes to the printer.
        SendFileToPrinter = SendBytesToPrinter(szPrinterName, pUnmanagedBytes, Convert.ToInt32(fs.Length))

        ' Free the unmanaged memory that you allocated earlier.
        Marshal.FreeCoTaskMem(pUnmanagedBytes)

        ' Close the file so it can be opened again.
        br.Close()
        ' The whole file is read into memory and copied to CoTaskMem, which is freed after the
        ' send. An error opening or reading the file propagates to the caller.
        Return SendFileToPrinter
    End Function

    ' When the function is given a string and a printer name,
    ' the function will send the string to the printer. 
    ' It assumes that the string is just a text string which is 
    ' what you want if you are using some escape sequences and a text string
    ' to control your printer. 
    Public Sub SendStringToPrinter(ByVal szPrinterName As String, ByVal szString As String)

        ' dwCount is the character count, so the bytes sent cover the string only when each
        ' character converts to one ANSI byte. The terminating null added by the conversion is not
        ' sent.
        Dim pBytes As IntPtr
        Dim dwCount As Int32

        ' How many characters are in the string?
        dwCount = szString.Length()
        ' Assume that the printer is expecting ANSI text, and then convert 
        ' the string to ANSI text.
        pBytes = Marshal.StringToCoTaskMemAnsi(szString)
        ' Send the converted ANSI string to the printer.
        SendBytesToPrinter(szPrinterName, pBytes, dwCount)
        Marshal.FreeCoTaskMem(pBytes)

    End Sub

    'this checks for valid mail

    Public Function EmailAddressCheck(ByVal emailAddress As String) As Boolean

        ' Both sides of '@' must start and end with a letter or digit, so each needs at least two
        ' characters; letters, digits, underscore, dot and hyphen may fill the middle. After the
        ' last required dot come letters and dots that start and end with a letter. A
        ' one-character name before '@' fails.
        Dim pattern As String = "^[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
        Dim emailAddressMatch As Match = Regex.Match(emailAddress, pattern)
        If emailAddressMatch.Success Then
            EmailAddressCheck = True
        Else
            EmailAddressCheck = False
        End If
    End Function

    Public Function GetExternalIp() As String
        Try
            Dim wClient = New WebClient()
            Dim returnString As String = wClient.DownloadString("http://admin.iplookup.example/extip.php")
            Dim Regex As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}")
            ' Takes the first match of four dot-separated groups of one to three digits. A page
            ' with no match throws on the index and, like any network error, returns ''.
            returnString = Regex.Matches(returnString)(0).ToString

            Return returnString
        Catch
            Return ""
        End Try
    End Function

End Module
