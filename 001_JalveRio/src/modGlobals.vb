' Holds the program's shared state and the helpers that read it: default folders, settings-file
' paths, local database connection strings, tax and service-charge defaults, and one shared
' instance of each service object. loadGlobal moves the settings paths to a chosen folder and
' builds WELSALIXAdmin3x. getCmd, getAdp and getHasRow then read its server fields to build a SQL
' Server connection string, so loadGlobal must run before any of them. settingFileCorrupted tests
' the settings file by loading it, and hands failures to restoreDefaultSetting, which can replace
' the file and end the process. The rest are date parsing, quote escaping, array removal and
' native declarations for a scale DLL and the Windows spooler.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Web.HttpUtility
Imports System.IO
Imports System.Text
Imports JalveRio.clsCashDrawer3x
Imports JalveRio.clsEmployee3x
Imports ixlavel
Imports LazopSdk
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports QRCoder.PayloadGenerator
Imports JalveRio.frmPOS25x
Imports System.Deployment.Application
Partial Module modGlobals

    ''' <summary>
    ''' Passed to every clsAdmin3x constructor in this module as its database version argument.
    ''' </summary>
    Public varDatabaseVersion As Integer = 10376
    Public varDatabaseConnectSuccessful As Boolean = True
    Public useDongle As Boolean = False
    Public pos3x As Boolean = True
    Public remove_bmomy As Boolean = False
    Public pos_niaga_reseller As Boolean = False
    Public pos_global_local As Boolean = False
    Public crm_global As Boolean = False
    Public TNTT_module As Boolean = False
    Public pos_close As Boolean = False

    Public SettingLoc As String = "C:\welsalix\"
    ''' <summary>
    ''' The connection strings and raw paths below are built once from DBloc's starting value when
    ''' the module initialises. Changing DBloc later does not update them, except sqlceloc and
    ''' sqlceLoc_raw, which loadGlobal rebuilds.
    ''' </summary>
    Public DBloc As String = "C:\welsalix\"
    Public tLabel As String = "Sync"
    Public sqliteDBloc As String = "Data Source=" & DBloc & "welsalix_offline.s3db;Pooling=true;Password=YOUR_DB_PASSWORD;"
    Public sqlceloc As String = "Data Source=" & DBloc & "welsalix3x.sdf;Max Buffer Size=4096;Max Database Size=4091;Password=YOUR_DB_PASSWORD;Persist Security Info=True;"

    Public sqlceloc2 As String = "Data Source=" & DBloc & "welsalix3x_2.sdf;Max Buffer Size=4096;Max Database Size=4091;Password=YOUR_DB_PASSWORD;Persist Security Info=True;"
    Public sqlceloc3 As String = "Data Source=" & DBloc & "welsalix3x_3.sdf;Max Buffer Size=4096;Max Database Size=4091;Password=YOUR_DB_PASSWORD;Persist Security Info=True;"
    Public sqlServerloc As String = ""
    Public sqlceLoc_raw As String = DBloc & "welsalix3x.sdf"
    Public sqliteLoc_raw As String = DBloc & "welsalix_offline.s3db"
    Public DB_IP As String = "127.0.0.1"

    Public lzSettingFile As String = SettingLoc & "lzsett.inf"
    ''' <summary>
    ''' A bare file name with no folder, unlike the other paths here.
    ''' </summary>
    Public lzDBFileLoc As String = "lzdb.sdf"
    Public DB As lzDB
    Public lzSett As clsLzSetting
    Public sysDS As New DataSet

    Public env As New env_variables
    Public generalSettingFileloc As String = SettingLoc & "sett.inf"
    Public generalReceiptNoFileloc As String = DBloc & "recptno.inf"
    Public generalAdminFileLoc As String = SettingLoc & "oldbad.inf"
    Public generalLastSyncFile As String = SettingLoc & "sync.inf"
    Public generalBranchExpiryFile As String = SettingLoc & "bex.inf"
    Public generalSerialNoFile As String = SettingLoc & "sn.inf"
    Public generalPaymentFile As String = SettingLoc & "py.inf"
    Public generalLayoutFile As String = SettingLoc & "layout.inf"
    Public generalStockCountFile As String = SettingLoc & "stock.inf"
    Public generalTnttSetting As String = SettingLoc & "tntt.inf"
    Public generalAvoip As String = SettingLoc & "avoip.inf"

    Public generalInterfaceFileloc As String = SettingLoc & "interface.inf"
    Public db_collate As String = ""
    Public generalImgPath As String = ""
    ''' <summary>
    ''' Ten hex colours that run from "#33FFCC" up to "#CCFFFF" and back down, so stepping through
    ''' them in order gives a rising then falling shade.
    ''' </summary>
    Public tcolorLight() As String = {"#33FFCC", "#00FFFF", "#33FFFF", "#66FFFF", "#99FFFF", "#CCFFFF", "#99FFFF", "#66FFFF", "#33FFFF", "#00FFFF"}

    Public dicWELSALIXSetting As New Dictionary(Of String, Object)
    Public dicAvoipSetting As New Dictionary(Of String, Object)
    Public runningReceiptNo As String

    Public internet As Boolean
    Public WELSALIXAdmin3x As clsAdmin3x
    Public WELSALIXAdmin3x_local As clsAdmin3x_local
    Public WELSALIXInterface As PosInterface
    Public SN3x As clsSerialNo3x
    Public runningReceipt3x As clsReceipt3x
    Public voucher3x_cls As clsVoucher3x
    Public inventory3x_cls As clsInventory3x
    Public pos_cls As clsPOS
    Public pettycash3x_dll As PettyCash
    Public category_dll As Category
    Public contact_dll As Contacts
    Public WELSALIX3x As WelsalixOnline
    Public str_dll As New String_func
    Public event_dll As clsEvent3x
    Public led_cls As clsLED
    Public db_conn As dbComm
    Public db_connlz As dbComm
    Public invItem_dll As InventoryItem
    Public serv_hist_dll As ServiceHist
    Public img_dll As GeneralImage
    Public alert_dll As clsAlert3x
    Public reportprinter_dll As clsReportPrinter
    Public cashDrawer3x_cls As clsCashDrawer3x
    Public sqlce_cls As clsSQLceUpdate
    Public employee3x_cls As clsEmployee3x
    Public attendance3x_cls As clsAttendance3x
    Public overalltax_enable As Boolean = False
    ''' <summary>
    ''' Holds the text "Percentage" by default. overalltax is 0 and the flag is off, so no overall
    ''' tax applies until settings change them. The service-charge trio below follows the same
    ''' pattern.
    ''' </summary>
    Public overalltax_type As String = "Percentage"
    Public overalltax As Decimal = 0.0
    Public overallsrvc_enable As Boolean = False
    Public overallsrvc_type As String = "Percentage"
    Public overallsrvc As Decimal = 0.0
    Public newCreateEmptyDB As Boolean = False
    Public newCreateAccount As Boolean = False
    Public enableOrderStation As Integer = 0
    Public orderStationListDT As New DataTable
    Public isSynchronizing As Boolean = False
    Public Avoip As Avoip
    Public phoneLineTemps As Ozeki.VoIP.IPhoneLine()
    Public phoneCallTemps As Ozeki.VoIP.IPhoneCall()
    Public tempHoldCallTimer As Boolean = False
    Public expired As Boolean = False
    Public phoneAuth As Boolean = False
    Public syncStep As Integer = 0
    ''' <summary>
    ''' Declared with Dim, so it is private to this module, unlike the Public flags around it.
    ''' </summary>
    Dim syncRetryLeft As Integer = 3
    Public onlineOrder As Boolean = False
    Public onlineCloudExpiredAlerted As Boolean = False

    ''' <summary>
    ''' Named colours matching the standard web colour names, with both Gray and Grey spellings kept
    ''' as separate entries.
    ''' </summary>
    Public colorArray() As String = {"AliceBlue", "AntiqueWhite", "Aqua", "Aquamarine", "Azure", "Beige", "Bisque", "Black", "BlanchedAlmond", "Blue",
        "BlueViolet", "Brown", "BurlyWood", "CadetBlue", "Chartreuse", "Chocolate", "Coral", "CornflowerBlue", "Cornsilk", "Crimson",
        "Cyan", "DarkBlue", "DarkCyan", "DarkGoldenRod", "DarkGray", "DarkGrey", "DarkGreen", "DarkKhaki", "DarkMagenta", "DarkOliveGreen",
        "DarkOrange", "DarkOrchid", "DarkRed", "DarkSalmon", "DarkSeaGreen", "DarkSlateBlue", "DarkSlateGray", "DarkSlateGrey", "DarkTurquoise", "DarkViolet",
        "DeepPink", "DeepSkyBlue", "DimGray", "DimGrey", "DodgerBlue", "FireBrick", "FloralWhite", "ForestGreen", "Fuchsia", "Gainsboro",
        "GhostWhite", "Gold", "GoldenRod", "Gray", "Grey", "Green", "GreenYellow", "HoneyDew", "HotPink", "IndianRed",
        "Indigo", "Ivory", "Khaki", "Lavender", "LavenderBlush", "LawnGreen", "LemonChiffon", "LightBlue", "LightCoral", "LightCyan",
        "LightGoldenRodYellow", "LightGray", "LightGrey", "LightGreen", "LightPink", "LightSalmon", "LightSeaGreen", "LightSkyBlue", "LightSlateGray", "LightSlateGrey",
        "LightSteelBlue", "LightYellow", "Lime", "LimeGreen", "Linen", "Magenta", "Maroon", "MediumAquaMarine", "MediumBlue", "MediumOrchid",
        "MediumPurple", "MediumSeaGreen", "MediumSlateBlue", "MediumSpringGreen", "MediumTurquoise", "MediumVioletRed", "MidnightBlue", "MintCream", "MistyRose", "Moccasin",
        "NavajoWhite", "Navy", "OldLace", "Olive", "OliveDrab", "Orange", "OrangeRed", "Orchid", "PaleGoldenRod", "PaleGreen",
        "PaleTurquoise", "PaleVioletRed", "PapayaWhip", "PeachPuff", "Peru", "Pink", "Plum", "PowderBlue", "Purple", "RebeccaPurple",
        "Red", "RosyBrown", "RoyalBlue", "SaddleBrown", "Salmon", "SandyBrown", "SeaGreen", "SeaShell", "Sienna", "Silver",
        "SkyBlue", "SlateBlue", "SlateGray", "SlateGrey", "Snow", "SpringGreen", "SteelBlue", "Tan", "Teal", "Thistle",
        "Tomato", "Turquoise", "Violet", "Wheat", "White", "WhiteSmoke", "Yellow", "YellowGreen"}

    ''' <summary>
    ''' Entry points of the native PS1DLL library. The exported name "destoryComm" is bound to the
    ''' .NET name destroyComm, so the EntryPoint text must keep its own spelling.
    ''' </summary>
    <DllImport("PS1DLL.dll", EntryPoint:="CreateComm")>
    Public Function CreateComm() As IntPtr
    End Function
    <DllImport("PS1DLL.dll", EntryPoint:="destoryComm")>
    Public Function destroyComm() As IntPtr
    End Function
    <DllImport("PS1DLL.dll", EntryPoint:="openport")>
    Public Function openport(ByVal iCom As String, ByVal iBaud As Integer) As Boolean
    End Function
    <DllImport("PS1DLL.dll", EntryPoint:="closeport")>
    Public Function closeport() As IntPtr
    End Function
    <DllImport("PS1DLL.dll", EntryPoint:="GetWeight")>
    Public Function GetWeight() As String
    End Function

    ''' <summary>
    ''' Win32 spooler functions for sending raw bytes to a printer. The usual order is OpenPrinter,
    ''' StartDocPrinter, StartPagePrinter, WritePrinter, EndPagePrinter, EndDocPrinter, then
    ''' ClosePrinter, and each handle that is opened should be closed.
    ''' </summary>
    Public Declare Unicode Function OpenPrinter Lib "winspool.Drv" Alias "OpenPrinterW" (ByVal src As String, ByRef hPrinter As IntPtr, ByVal pd As IntPtr) As Boolean
    Public Declare Unicode Function ClosePrinter Lib "winspool.Drv" Alias "ClosePrinter" (ByVal hPrinter As IntPtr) As Boolean
    Public Declare Unicode Function StartDocPrinter Lib "winspool.Drv" Alias "StartDocPrinterW" (ByVal hPrinter As IntPtr, ByVal level As Integer, ByRef pDI As DOCINFOW) As Boolean
    Public Declare Unicode Function EndDocPrinter Lib "winspool.Drv" Alias "EndDocPrinter" (ByVal hPrinter As IntPtr) As Boolean
    Public Declare Unicode Function StartPagePrinter Lib "winspool.Drv" Alias "StartPagePrinter" (ByVal hPrinter As IntPtr) As Boolean
    Public Declare Unicode Function EndPagePrinter Lib "winspool.Drv" Alias "EndPagePrinter" (ByVal hPrinter As IntPtr) As Boolean
    Public Declare Unicode Function WritePrinter Lib "winspool.Drv" Alias "WritePrinter" (ByVal hPrinter As IntPtr, ByVal pBytes As IntPtr, ByVal dwCount As Integer, ByRef dwWritten As Integer) As Boolean

    Function getCmd() As SqlCommand
        ' The string is rebuilt on every call from WELSALIXAdmin3x, so loadGlobal must have run
        ' first. A LOCALDB server ignores port and database name and always uses catalog
        ' welsalix_offline. Otherwise server "SRV" and port "1433" give "Data Source=SRV,1433".
        If WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") = True Then
            sqlServerloc = "Data Source=" + WELSALIXAdmin3x.varServerIP + ";Initial Catalog=welsalix_offline;User Id=" + WELSALIXAdmin3x.varServerUser + ";Password=" + WELSALIXAdmin3x.varServerPwd + ";"
        Else
            sqlServerloc = "Data Source=" + WELSALIXAdmin3x.varServerIP + "," + WELSALIXAdmin3x.varServerPort + ";Initial Catalog=" + WELSALIXAdmin3x.varServerDBName + ";User Id=" + WELSALIXAdmin3x.varServerUser + ";Password=" + WELSALIXAdmin3x.varServerPwd + ";"
        End If
        ' Set as a side effect so that SQL text built elsewhere can append this collation clause
        ' after any getCmd or getAdp call.
        db_collate = "COLLATE DATABASE_DEFAULT"

        ' The connection is new and not opened. The caller must open and close it, as getHasRow
        ' does.
        Dim sqlc As New SqlConnection(sqlServerloc)
        Dim cmd As SqlCommand = New SqlCommand("", sqlc)
        Return cmd
    End Function
    ''' <summary>
    ''' Builds the same connection string as getCmd. The adapter gets only the string, so it owns
    ''' its connection, and Fill opens and closes it without the caller doing so.
    ''' </summary>
    Function getAdp(ByVal querystring As String) As SqlDataAdapter
        If WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") = True Then
            sqlServerloc = "Data Source=" + WELSALIXAdmin3x.varServerIP + ";Initial Catalog=welsalix_offline;User Id=" + WELSALIXAdmin3x.varServerUser + ";Password=" + WELSALIXAdmin3x.varServerPwd + ";"
        Else
            sqlServerloc = "Data Source=" + WELSALIXAdmin3x.varServerIP + "," + WELSALIXAdmin3x.varServerPort + ";Initial Catalog=" + WELSALIXAdmin3x.varServerDBName + ";User Id=" + WELSALIXAdmin3x.varServerUser + ";Password=" + WELSALIXAdmin3x.varServerPwd + ";"
        End If
        db_collate = "COLLATE DATABASE_DEFAULT"
        Dim sqla As SqlDataAdapter = New SqlDataAdapter(querystring, sqlServerloc)
        Return sqla
    End Function
    'frmMain is changed to frmPOS25x, this function returns the main POS form
    Function getPOSfrm() As frmPOS25x
        ' Assigning the form's type name uses the Visual Basic default form instance, so every
        ' call returns the same shared frmPOS25x object.
        Dim POS As Object = Nothing
        POS = frmPOS25x
        Return POS
    End Function

    ''' <summary>
    ''' On success the result is always "yyyy-MM-dd HH:mm:ss", so input "16:07" parses to today at
    ''' 16:07:00. A failed TryParse leaves DateTime.MinValue (year 1), which falls under the 1900
    ''' check and returns defaultdate. Exceptions are swallowed, and the result so far is returned.
    ''' </summary>
    Function parseDateTime(ByVal dateinput As String, Optional ByVal defaultdate As String = "1949-01-01 00:00:01") As String
        Dim result As String = "1949-01-01 00:00:01"
        Dim dateTimeTemp As New DateTime

        If defaultdate <> "" Then
            result = defaultdate
        End If
        Try
            DateTime.TryParse(dateinput, dateTimeTemp)
            result = dateTimeTemp.ToString("yyyy-MM-dd HH:mm:ss")
            If dateTimeTemp.Year < 1900 Then
                result = defaultdate
                Return result
            End If
            result = dateTimeTemp.ToString("yyyy-MM-dd HH:mm:ss")
        Catch ex As Exception

        End Try

        Return result
    End Function
    Function parseDate(ByVal dateinput As String, Optional ByVal outputFormat As String = "yyyy-MM-dd") As String
        Dim result As String = "1949-01-01"
        Dim dateTimeTemp As New DateTime

        Try
            DateTime.TryParse(dateinput, dateTimeTemp)
            result = dateTimeTemp.ToString("yyyy-MM-dd HH:mm:ss")
            If dateTimeTemp.Year < 1900 Then
                result = "1949-01-01"
                Return result
            End If
            result = dateTimeTemp.ToString(outputFormat)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Restores sett_def.inf over the live settings file, backing the live file up first. The
    ''' backup name uses unpadded day, month and year, so a second restore on the same day
    ''' overwrites that day's backup. After a restore the process ends with Environment.Exit, so the
    ''' caller never regains control.
    ''' </summary>
    Function restoreDefaultSetting(showMsgForConfirmation As Boolean)
        If IO.File.Exists(SettingLoc + "sett_def.inf") = True Then
            If showMsgForConfirmation = True Then
                Dim msg = New frmTopMsgBox
                msg.Label1.Text = "Restore last working copy of setting file. Please restart the application once restoration is done."
                msg.Label1.Visible = True
                msg.Button1.Text = "Restore"
                msg.Button1.Visible = True
                msg.Button2.Text = "Cancel"
                msg.Button2.Visible = True
                msg.ShowDialog()
                ' Only clicked = 1 restores. Any other value leaves every file as it was and
                ' returns.
                If msg.clicked = 1 Then ' restore
                    If IO.File.Exists(generalSettingFileloc) = True Then
                        IO.File.Copy(generalSettingFileloc, SettingLoc + "sett_error_" & Date.Now.Day & "_" & Date.Now.Month & "_" & Date.Now.Year & ".inf", True)
                        IO.File.Delete(generalSettingFileloc)
                    End If
                    IO.File.Copy(SettingLoc + "sett_def.inf", generalSettingFileloc, True)
                    MsgBox("Restoration done, please restart your application.")
                    Environment.Exit(0)
                End If

            Else
                ' This branch does not check that the live file exists, and File.Copy throws if it
                ' is absent.
                IO.File.Copy(generalSettingFileloc, SettingLoc + "sett_error_" & Date.Now.Day & "_" & Date.Now.Month & "_" & Date.Now.Year & ".inf", True)
                IO.File.Copy(SettingLoc + "sett_def.inf", generalSettingFileloc, True)
                MsgBox("Restoration done, please restart your application.")
                Environment.Exit(0)
            End If
        Else
            Dim msg = New frmTopMsgBox
            msg.Label1.Text = "No last working copy found, please do configuration."
            msg.Label1.Visible = True
            msg.Button1.Text = "Ok"
            msg.Button1.Visible = True
            msg.ShowDialog()
        End If
    End Function
    ''' <summary>
    ''' Tests the file by doing a full load into a throwaway clsAdmin3x. Any exception from
    ''' decoding, construction, loading or reloadSharedGlobal counts as corruption. In that case
    ''' restoreDefaultSetting may exit the process. True comes back only when the user cancels or no
    ''' backup exists.
    ''' </summary>
    Function settingFileCorrupted() As Boolean
        Dim decoder As New WelsalixTripleDes
        Dim dtest As String
        Dim testTemp As clsAdmin3x
        Try
            dtest = decoder.ReadFile(generalSettingFileloc, "")
            testTemp = New clsAdmin3x(generalBranchExpiryFile, SettingLoc, generalSettingFileloc, generalLastSyncFile, varDatabaseVersion)
            testTemp.loaddicWELSALIXSetting(dtest)
            ' reloadSharedGlobal is called with the test object, so a file that loads cleanly has
            ' already been applied to shared state by the time False is returned.
            reloadSharedGlobal(testTemp)
        Catch ex As Exception
            restoreDefaultSetting(True)
            Return True
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Paths are joined by plain concatenation, so setPath and dblocation must end with a
    ''' separator: setPath "D:\pos" would give "D:\possett.inf".
    ''' </summary>
    Function loadGlobal(ByVal setPath As String, ByVal dblocation As String) As Boolean
        ' Built from DBloc, not the dblocation argument, and without the Max Buffer Size part that
        ' the field's initial value carries.
        sqlceloc = "Data Source=" + DBloc + "welsalix3x.sdf;Max Database Size=4091;Password=YOUR_DB_PASSWORD;Persist Security Info=True;"

        sqlceLoc_raw = DBloc + "welsalix3x.sdf"
        generalSettingFileloc = setPath & "sett.inf"
        generalReceiptNoFileloc = dblocation & "recptno.inf"
        generalAdminFileLoc = setPath & "oldbad.inf"
        generalLastSyncFile = setPath & "sync.inf"
        generalBranchExpiryFile = setPath & "bex.inf"
        generalSerialNoFile = setPath & "sn.inf"
        generalPaymentFile = setPath & "py.inf"
        generalImgPath = setPath & "img"
        ' The receipt-number and layout files go under dblocation, while every other settings file
        ' goes under setPath.
        generalLayoutFile = dblocation & "layout.inf"
        generalInterfaceFileloc = setPath & "interface.inf"
        generalStockCountFile = setPath & "stock.inf"
        generalTnttSetting = setPath & "tntt.inf"
        generalAvoip = setPath & "avoip.inf"
        lzSettingFile = setPath & "lzsett.inf"

        ' This runs only after the path fields above are set, because the constructor receives
        ' them. The second argument is the module-level SettingLoc, not setPath.
        ' The settings start at the program's own defaults (clsAdmin3x_local's); a new install's file holds none.
        clsAdmin3x.settingDefaults = New clsAdmin3x_local(generalBranchExpiryFile)
        WELSALIXAdmin3x = New clsAdmin3x(generalBranchExpiryFile, SettingLoc, generalSettingFileloc, generalLastSyncFile, varDatabaseVersion)

        WELSALIXInterface = New PosInterface(generalInterfaceFileloc)
        Dim APIKEY As String = WELSALIXAdmin3x.varAPIKey
        SN3x = New clsSerialNo3x(generalSerialNoFile, generalPaymentFile)
        employee3x_cls = New clsEmployee3x
        ' No other exit is coded, so a failure in any constructor above propagates as an exception
        ' instead of giving False.
        Return True
    End Function
    ''' <summary>
    ''' Builds a new array one shorter than the input. For a five-element array and index 2, the
    ''' first copy takes elements 0 to 1 and the second takes 3 to 4 into slots 2 to 3. The copies
    ''' start at 0, so a zero-based array is assumed. A one-element array gives an empty array.
    ''' </summary>
    Function RemoveAt(Of T)(arr As T(), index As Integer) As T()
        Dim uBound As Integer = arr.GetUpperBound(0)
        Dim lBound As Integer = arr.GetLowerBound(0)
        Dim arrLen As Integer = uBound - lBound

        If index < lBound OrElse index > uBound Then
            Throw New ArgumentOutOfRangeException( _
                String.Format("Index must be from {0} to {1}.", lBound, uBound))
        End If

        'create an array 1 element less than the input array
        Dim outArr((arrLen - 1)) As T
        'copy the first part of the input array
        Array.Copy(arr, 0, outArr, 0, index)
        'then copy the second part of the input array
        Array.Copy(arr, index + 1, outArr, index, uBound - index)

        Return outArr
    End Function
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a T-SQL string literal: O'Neil becomes
    ''' O''Neil. Nothing returns Nothing.
    ''' </summary>
    Function qualifySQL(data As String) As String
        If data IsNot Nothing AndAlso data.Contains("'") Then
            data = data.Replace("'", "''")
        End If
        Return data
    End Function

    ''' <summary>
    ''' After doubling quotes, "[" becomes "\[". The backslash only acts as an escape where the LIKE
    ''' clause declares it with ESCAPE '\'. Other wildcards such as % and _ are left as they are.
    ''' </summary>
    Function qualifySQLLike(data As String) As String
        If data IsNot Nothing Then
            If data.Contains("'") Then data = data.Replace("'", "''")
            If data.Contains("[") Then data = data.Replace("[", "\[")
        End If
        Return data
    End Function
    ''' <summary>
    ''' Doubles embedded double quotes, following CSV quoting. It does not add the surrounding
    ''' quotes, which the caller must write.
    ''' </summary>
    Function qualifyCSV(data As String) As String
        If data IsNot Nothing Then
            data = data.Replace("""", """""")
        End If
        Return data
    End Function

#Region "SQLCE function"

    ''' <summary>
    ''' Shifts a date text by add_days and returns it as "yyyy-MM-dd HH:mm:ss". Empty input comes
    ''' back empty. Text that does not parse starts from year 1, so adding 3 gives "0001-01-04
    ''' 00:00:00". A negative shift from year 1 throws inside the Try, and the input comes back
    ''' unchanged.
    ''' </summary>
    Function date_sqlite_vb(sqliteDate As String, add_days As Integer) As String
        Dim newDate As String = ""
        Dim dvalue As New DateTime
        Try
            newDate = sqliteDate

            If newDate <> "" Then
                DateTime.TryParse(newDate, dvalue)
                dvalue = dvalue.AddDays(add_days)
                newDate = dvalue.ToString("yyyy-MM-dd HH:mm:ss")
            End If

        Catch ex As Exception

        End Try
        Return newDate
    End Function
    ''' <summary>
    ''' Returns True when the query yields at least one row. A query error inside the Try gives
    ''' False. Opening the connection happens before the Try, so a connection failure reaches the
    ''' caller as an exception.
    ''' </summary>
    Function getHasRow(query As String) As Boolean
        Dim result As Boolean = False
        Dim cmd As SqlCommand = getCmd()


        cmd.Connection.Open()
        Try
            ' The replace is case-sensitive and hits every "SELECT " in the text, subqueries
            ' included. A lowercase "select " is not rewritten. Any "TOP (1)" already present
            ' suppresses the rewrite entirely.
            If query.Contains("TOP (1)") = False Then
                query = query.Replace("SELECT ", "SELECT TOP (1) ")
            End If
            cmd.CommandText = query
            Dim dr As SqlDataReader = cmd.ExecuteReader
            ' The loop exits after its first row, so it acts as a single Read test.
            While dr.Read
                result = True
                Exit While
            End While
            dr.Close()
        Catch ex As Exception

        End Try
        ' Runs after the Try either way, so the connection opened above is closed even when the
        ' query fails.
        cmd.Connection.Close()

        Return result
    End Function


#End Region
End Module
