' The form's settings handlers restore up to four LocalDB databases from .bak files in a folder
' the user types, open a settings page from the selected tree node, build a printer-port panel at
' run time, change a printer's port through WMI and reset an offline flag in pos_ext. For each
' database the restore takes it offline and then runs RESTORE on the same connection, waiting on
' each asynchronous call in turn and appending progress and errors to rtbDBRestore. The printer
' list holds WMI DeviceID values, which Change_Port compares against, and the grid below it is
' bound to GetUSBDevices.
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors
Imports System.Runtime.InteropServices
Imports System.Management
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList.Nodes.Operations
Imports DevExpress.XtraTreeList.Columns


Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing runs while the folder box is empty. The four database blocks are independent: a
    ''' missing .bak file skips that database, and an error in one block is logged to the box while
    ''' the following blocks still run.
    ''' </summary>
    Private Sub btnDBRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If txtDBRestore.Text <> "" Then
            rtbDBRestore.Text = "Restoring LOCALDB..."

            Dim str1 As String

            ' The path is the folder text with the file name appended, so a folder of C:\bak is
            ' checked as C:\bak\accdb.bak.
            If IO.File.Exists(txtDBRestore.Text & "\accdb.bak") Then
                rtbDBRestore.Text &= vbNewLine & "Restoring LOCALDB accdb..."

                str1 = ""
                str1 = "alter database [accdb] set offline with rollback immediate"
                ' The backup path is passed as a parameter, while the database name is fixed in
                ' the SQL text.
                str1 = "RESTORE DATABASE [accdb] FROM  DISK = @BackupPath"

                ' Asynchronous Processing=true is what lets SqlClient accept the
                ' BeginExecuteNonQuery calls below. No database is named here, so each command
                ' names its own target.
                Using conn1 = New SqlClient.SqlConnection("Data Source=(localdb)\mssqllocaldb;Integrated Security=True;Asynchronous Processing=true;")
                    Try
                        conn1.Open()

                        Dim sqlcmd1 As New SqlClient.SqlCommand("SELECT @@SPID", conn1)
                        ' WITH ROLLBACK IMMEDIATE rolls back open transactions and disconnects
                        ' other sessions, so the RESTORE that follows can get exclusive use of the
                        ' database.
                        Dim cmd_off As New SqlClient.SqlCommand("alter database [accdb] set offline with rollback immediate", conn1)
                        Dim OffTask As IAsyncResult

                        OffTask = cmd_off.BeginExecuteNonQuery

                        ' The wait runs on the thread that raised the click, checking every 500
                        ' ms, so the handler returns only after the command has finished.
                        Do While OffTask.IsCompleted = False
                            Threading.Thread.Sleep(500)
                        Loop

                        ' EndExecuteNonQuery rethrows any error from the offline command into the
                        ' Catch blocks below. It must finish before the restore starts, because
                        ' this connection runs one command at a time.
                        cmd_off.EndExecuteNonQuery(OffTask)

                        Dim cmd1 As New SqlClient.SqlCommand(str1, conn1)
                        ' AddWithValue types the parameter from the String value it receives.
                        cmd1.Parameters.AddWithValue("@BackupPath", txtDBRestore.Text & "\accdb.bak")
                        Dim RestoreTask As IAsyncResult

                        RestoreTask = cmd1.BeginExecuteNonQuery

                        Do While RestoreTask.IsCompleted = False
                            Threading.Thread.Sleep(500)
                        Loop

                        ' RESTORE defaults to WITH RECOVERY, so a successful restore brings the
                        ' database back online. If the restore fails after the offline step, the
                        ' database stays offline.
                        cmd1.EndExecuteNonQuery(RestoreTask)
                        conn1.Close()
                    Catch ex As SqlClient.SqlException
                        ' SqlException adds the server error number in parentheses. Text is
                        ' appended rather than replaced, so the earlier progress lines stay
                        ' visible.
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error (" & ex.Number & "): " & ex.Message
                        Console.WriteLine("Error ({0}): {1}", ex.Number, ex.Message)
                    Catch ex As InvalidOperationException
                        ' Connection-state and asynchronous-call misuse errors reach this branch,
                        ' which logs the message without a number.
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error: " & ex.Message
                        Console.WriteLine("Error: {0}", ex.Message)
                    Catch ex As Exception
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error: " & ex.Message
                        Console.WriteLine("Error: {0}", ex.Message)
                    End Try
                End Using
            End If

            ' This block repeats the accdb steps with only the database and file names changed, as
            ' do the two blocks after it, so any change to the steps must be copied into all four.
            If IO.File.Exists(txtDBRestore.Text & "\welsalix_archi1.bak") Then
                rtbDBRestore.Text &= vbNewLine & "Restoring LOCALDB welsalix_archi1..."

                Dim str2 As String = ""
                str2 = "RESTORE DATABASE [welsalix_archi1] FROM  DISK = @BackupPath"

                Using conn2 = New SqlClient.SqlConnection("Data Source=(localdb)\mssqllocaldb;Integrated Security=True;Asynchronous Processing=true;")
                    Try
                        conn2.Open()

                        Dim sqlcmd2 As New SqlClient.SqlCommand("SELECT @@SPID", conn2)
                        Dim cmd_off As New SqlClient.SqlCommand("alter database [welsalix_archi1] set offline with rollback immediate", conn2)
                        Dim OffTask As IAsyncResult

                        OffTask = cmd_off.BeginExecuteNonQuery

                        Do While OffTask.IsCompleted = False
                            Threading.Thread.Sleep(500)
                        Loop

                        cmd_off.EndExecuteNonQuery(OffTask)

                        Dim cmd2 As New SqlClient.SqlCommand(str2, conn2)
                        cmd2.Parameters.AddWithValue("@BackupPath", txtDBRestore.Text & "\welsalix_archi1.bak")
                        Dim RestoreTask As IAsyncResult

                        RestoreTask = cmd2.BeginExecuteNonQuery

                        Do While RestoreTask.IsCompleted = False
                            Threading.Thread.Sleep(500)
                        Loop

                        cmd2.EndExecuteNonQuery(RestoreTask)
                        conn2.Close()
                    Catch ex As SqlClient.SqlException
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error (" & ex.Number & "): " & ex.Message
                        Console.WriteLine("Error ({0}): {1}", ex.Number, ex.Message)
                    Catch ex As InvalidOperationException
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error: " & ex.Message
                        Console.WriteLine("Error: {0}", ex.Message)
                    Catch ex As Exception
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error: " & ex.Message
                        Console.WriteLine("Error: {0}", ex.Message)
                    End Try
                End Using
            End If

            ' Same offline-then-restore sequence, for welsalix_lz_db.bak.
            If IO.File.Exists(txtDBRestore.Text & "\welsalix_lz_db.bak") Then
                rtbDBRestore.Text &= vbNewLine & "Restoring LOCALDB welsalix_lz_db..."

                Dim str3 As String = ""
                str3 = "RESTORE DATABASE [welsalix_lz_db] FROM  DISK = @BackupPath"

                Using conn3 = New SqlClient.SqlConnection("Data Source=(localdb)\mssqllocaldb;Integrated Security=True;Asynchronous Processing=true;")
                    Try
                        conn3.Open()

                        Dim sqlcmd3 As New SqlClient.SqlCommand("SELECT @@SPID", conn3)
                        Dim cmd_off As New SqlClient.SqlCommand("alter database [welsalix_lz_db] set offline with rollback immediate", conn3)
                        Dim OffTask As IAsyncResult

                        OffTask = cmd_off.BeginExecuteNonQuery

                        Do While OffTask.IsCompleted = False
                            Threading.Thread.Sleep(500)
                        Loop

                        cmd_off.EndExecuteNonQuery(OffTask)

                        Dim cmd3 As New SqlClient.SqlCommand(str3, conn3)
                        cmd3.Parameters.AddWithValue("@BackupPath", txtDBRestore.Text & "\welsalix_lz_db.bak")
                        Dim RestoreTask As IAsyncResult

                        RestoreTask = cmd3.BeginExecuteNonQuery

                        Do While RestoreTask.IsCompleted = False
                            Threading.Thread.Sleep(500)
                        Loop

                        cmd3.EndExecuteNonQuery(RestoreTask)
                        conn3.Close()
                    Catch ex As SqlClient.SqlException
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error (" & ex.Number & "): " & ex.Message
                        Console.WriteLine("Error ({0}): {1}", ex.Number, ex.Message)
                    Catch ex As InvalidOperationException
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error: " & ex.Message
                        Console.WriteLine("Error: {0}", ex.Message)
                    Catch ex As Exception
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error: " & ex.Message
                        Console.WriteLine("Error: {0}", ex.Message)
                    End Try
                End Using
            End If

            ' Same sequence again, for welsalix_offline.bak, the last of the four.
            If IO.File.Exists(txtDBRestore.Text & "\welsalix_offline.bak") Then
                rtbDBRestore.Text &= vbNewLine & "Restoring LOCALDB welsalix_offline..."

                Dim str4 As String = ""
                str4 = "RESTORE DATABASE [welsalix_offline] FROM  DISK = @BackupPath"

                Using conn4 = New SqlClient.SqlConnection("Data Source=(localdb)\mssqllocaldb;Integrated Security=True;Asynchronous Processing=true;")
                    Try
                        conn4.Open()

                        Dim sqlcmd4 As New SqlClient.SqlCommand("SELECT @@SPID", conn4)
                        Dim cmd_off As New SqlClient.SqlCommand("alter database [welsalix_offline] set offline with rollback immediate", conn4)
                        Dim OffTask As IAsyncResult

                        OffTask = cmd_off.BeginExecuteNonQuery

                        Do While OffTask.IsCompleted = False
                            Threading.Thread.Sleep(500)
                        Loop

                        cmd_off.EndExecuteNonQuery(OffTask)

                        Dim cmd4 As New SqlClient.SqlCommand(str4, conn4)
                        cmd4.Parameters.AddWithValue("@BackupPath", txtDBRestore.Text & "\welsalix_offline.bak")
                        Dim RestoreTask As IAsyncResult

                        RestoreTask = cmd4.BeginExecuteNonQuery

                        Do While RestoreTask.IsCompleted = False
                            Threading.Thread.Sleep(500)
                        Loop

                        cmd4.EndExecuteNonQuery(RestoreTask)
                        conn4.Close()
                    Catch ex As SqlClient.SqlException
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error (" & ex.Number & "): " & ex.Message
                        Console.WriteLine("Error ({0}): {1}", ex.Number, ex.Message)
                    Catch ex As InvalidOperationException
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error: " & ex.Message
                        Console.WriteLine("Error: {0}", ex.Message)
                    Catch ex As Exception
                        rtbDBRestore.Text = rtbDBRestore.Text & vbNewLine & "Error: " & ex.Message
                        Console.WriteLine("Error: {0}", ex.Message)
                    End Try
                End Using
            End If

            ' "Done..." is appended after the four blocks whether each one succeeded, failed or
            ' was skipped.
            rtbDBRestore.Text &= vbNewLine & "Done..."
        End If
    End Sub

    ''' <summary>
    ''' The page key comes from the first selected node: its "Setting" value, prefixed by its
    ''' parent's value and an underscore when it has a parent. A node "Ports" under "Printing" gives
    ''' "Printing_Ports". With no selection, selectPage receives an empty string.
    ''' </summary>
    Private Sub SettingList_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim setting As String = ""
        Dim parent As String = ""

        For Each node As TreeListNode In SettingList.Selection
            If Not node.ParentNode Is Nothing Then
                ' Only the direct parent is used, so a node two levels down still gets a single
                ' prefix.
                parent = node.ParentNode.Item("Setting")
            End If

            setting = node.Item("Setting")

            ' Both branches leave the loop, so later selected nodes never affect the key.
            If parent = "" Then
                Exit For
            Else
                setting = parent & "_" & setting
                Exit For
            End If
        Next
        selectPage(setting)
    End Sub
    ''' <summary>
    ''' The panel is built entirely in code. A SplitContainer holds the printer list and button in
    ''' its top panel and the USB grid in its bottom panel, and is then added to container.Panel2,
    ''' so each call adds another set of controls.
    ''' </summary>
    Private Sub Printing_Printer_Ports()
        Dim gcUSBDevices As New DevExpress.XtraGrid.GridControl
        Dim gvUSBDEvices As New DevExpress.XtraGrid.Views.Grid.GridView
        Dim printerList = New ListBox()
        Dim btnChangePort As New Button
        Dim splitContainer1 As New SplitContainer


        With splitContainer1
            .Name = "splitContainer1"
            .Dock = DockStyle.Fill
            .Orientation = Orientation.Horizontal
            .Panel2.Controls.Add(gcUSBDevices)
            .Panel1.Controls.Add(printerList)
            .Panel1.Controls.Add(btnChangePort)
        End With

        With gcUSBDevices
            .Name = "gcUSBDevices"
            .Dock = DockStyle.Fill
            .MainView = gvUSBDEvices
        End With

        With gvUSBDEvices
            .Name = "gvUSBDEvices"
            .OptionsBehavior.Editable = False
            .OptionsView.ShowGroupPanel = False

        End With

        With printerList
            .Name = "printerList"
            .Height = 100
            .Width = 200
        End With

        'add the printer enumeration to the list 
        Dim search = New ManagementObjectSearcher("root\CIMV2",
                                                  "SELECT * FROM Win32_Printer")
        ' Each list entry is the printer's WMI DeviceID, the same key Change_Port matches on.
        ' Where WMI is not implemented (Mono), the installed printers' names are listed instead.
        Try
            For Each printer As ManagementObject In search.Get()
                printerList.Items.Add(printer("DeviceID").ToString())
            Next
        Catch ex As NotImplementedException
            For Each printerName As String In Printing.PrinterSettings.InstalledPrinters
                printerList.Items.Add(printerName)
            Next
        End Try

        'add change printer port button 
        With btnChangePort
            .Name = "btnChangePort"
            .Text = "Change Port"
            ' The button sits 10 pixels right of the 200-pixel list, at x = 210.
            .Location = New System.Drawing.Point(printerList.Width + 10, 0)
            ' The button is created in code, so its click handler is attached with AddHandler.
            AddHandler .Click, AddressOf btnChangePort_Click
        End With

        container.Panel2.Controls.Add(splitContainer1)
        ' A top panel height of 100 matches the list's Height. FixedPanel keeps that height when
        ' the form resizes, and IsSplitterFixed stops the user from dragging the splitter.
        splitContainer1.SplitterDistance = 100
        splitContainer1.FixedPanel = FixedPanel.Panel1
        splitContainer1.IsSplitterFixed = True
        ' Setting DataSource makes the grid generate one column per Device property, and the loop
        ' below then trims those columns.
        gcUSBDevices.DataSource = GetUSBDevices()

        ' Every column is hidden and removed from the customization form, and then only DeviceID,
        ' Name and Description are shown again. PNPDeviceID stays hidden and the user cannot bring
        ' it back.
        For Each col In gvUSBDEvices.Columns
            col.Visible = False
            col.OptionsColumn.ShowInCustomizationForm = False
            Select Case col.FieldName
                Case "DeviceID", "Name", "Description"
                    col.Visible = True
            End Select

        Next

    End Sub
    ''' <summary>
    ''' Scans every Win32_Printer and acts on those whose DeviceID equals printerName. When no
    ''' printer matches, nothing happens and no message is shown.
    ''' </summary>
    Public Sub Change_Port(ByVal printerName As String, portNumber As String)
        Dim printerQuery As ManagementObjectSearcher
        Try
            printerQuery = New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_Printer")
            For Each printer As ManagementObject In printerQuery.Get()
                If printer("DeviceID").ToString() = printerName Then
                    Try
                        Dim think As New frmTopMsgBox
                        ' The message is built before the change, so it shows the current port,
                        ' for example "Label1 USB001 set port to USB002".
                        think.showMsg(printer("DeviceID").ToString() & " " &
                                      printer("PortName").ToString() & " set port to " & portNumber,
                                      True, "Ok", True, "", False, "", False, 1300, False, True)

                    Catch ex As Exception
                        ' Any error while building or showing the message lands here, and the port
                        ' update below still runs afterwards.
                        MessageBox.Show("Error: The selected device from the list is not a USB device.")
                    End Try
                    ' The new port and a cleared WorkOffline are set on the local object and take
                    ' effect only when Put writes them back.
                    printer("PortName") = portNumber
                    printer("WorkOffline") = False
                    ' A failed write raises ManagementException, which the handler below reports.
                    printer.Put()
                End If
            Next
        Catch ex As Management.ManagementException
            MessageBox.Show("An error occurred while querying for WMI data: " & ex.Message)
        Catch ex As NotImplementedException
            MessageBox.Show("Printer ports cannot be changed here: WMI is not available.")
        End Try
    End Sub
    ''' <summary>
    ''' Queries USB hubs through late-bound COM WMI on the local machine, named by "." in the
    ''' moniker. If GetObject throws, an empty list is returned and the grid shows no rows.
    ''' </summary>
    Public Shared Function GetUSBDevices() As List(Of Device)
        Dim usblist As New List(Of Device)
        Dim objWMIService As Object
        Try
            objWMIService = GetObject("winmgmts:\\" & "." & "\root\cimv2", Nothing)
        Catch ex As Exception
            ' No WMI here (Mono): no USB hub is listed.
            Return usblist
        End Try
        ' ExecQuery and the item properties are resolved at run time, so a misspelt property name
        ' fails only when the loop runs.
        Dim items As Object = objWMIService.ExecQuery("Select * from Win32_USBHub")

        Dim item As Object
        For Each item In items
            Dim newusb As New Device
            With newusb
                ' IIf evaluates both arguments, and a DBNull value is replaced by 0, which CStr
                ' turns into the text "0". A hub with a DBNull Description therefore shows "0".
                .Description = CStr(IIf(IsDBNull(item.Description), 0, item.Description))
                .DeviceID = CStr(IIf(IsDBNull(item.DeviceID), 0, item.DeviceID))
                .Name = CStr(IIf(IsDBNull(item.Name), 0, item.Name))
                .PNPDeviceID = CStr(IIf(IsDBNull(item.PNPDeviceID), 0, item.PNPDeviceID))
            End With
            usblist.Add(newusb)
        Next
        Return usblist
    End Function

    ''' <summary>
    ''' Runs on the command returned by getCmd: opens its connection, sets offline = 0 on every
    ''' pos_ext row because there is no WHERE clause, then closes. There is no Try here, so if the
    ''' statement throws, the connection is left open and the exception goes to the caller.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "update pos_ext set offline = 0;"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub


End Class
