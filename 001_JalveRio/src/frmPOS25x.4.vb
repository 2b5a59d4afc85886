' Keeps the point-of-sale form's state in step with its window: each activation refreshes the POS
' alert, and closing tears the session down. On close, the window geometry, top-menu visibility
' and splitter positions are saved first, then the form is disposed. After that, any open customer
' pole displays are blanked and their ports closed, and the secondary display forms and
' receipt-status windows are closed. Last, an end-of-work attendance checkout may be recorded, and
' the user may be logged out and returned to the login form, which can auto-fill credentials or
' start fingerprint capture.
Imports IWshRuntimeLibrary
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports System.Data.SqlServerCe
Imports MySql.Data.MySqlClient
Imports ZXing.QrCode
Imports Zen.Barcode
Imports Microsoft.Win32
Imports System.Timers
Imports DevExpress.XtraScheduler
Imports JalveRio.WELSALIX_Report3x
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Imports System.Threading
Imports DevExpress.XtraGrid.Views.Grid
Imports knj_functions
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports System.Data.OleDb
Imports System.Xml.XPath
Imports DevExpress.Data
Imports System.Deployment.Application
Imports DevExpress.XtraEditors.Mask
Imports System.Globalization.CultureInfo
Imports System.Web

Partial Public Class frmPOS25x

    Inherits System.Windows.Forms.Form


    Public WithEvents Label12 As System.Windows.Forms.Label

    Public WithEvents btnFirstSync As System.Windows.Forms.Button

    Private Sub frmPOS25x_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Try
            ' Any exception is swallowed, so a failed alert refresh never interrupts activation.
            pos_cls.refreshPOSAlert()
        Catch ex As Exception

        End Try


    End Sub

    Private Sub frmPOS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        My.Settings.mainpos_x = Me.Left
        My.Settings.mainpos_y = Me.Top
        My.Settings.mainpos_win_state = Me.WindowState
        My.Settings.mainpos_width = Me.Width
        My.Settings.mainpos_height = Me.Height
        ' Reset to 0 first so the setting is a 0/1 flag that is 1 only when the top menu is
        ' visible at close.
        My.Settings.pos_top_menu = 0

        If mnu1.Visible = True Then
            My.Settings.pos_top_menu = 1
        End If

        My.Settings.Save()

        ' The splitter positions are stored through WELSALIXInterface and saveSetting_Adhoc rather
        ' than My.Settings. They are read here, before Dispose below.
        WELSALIXInterface.L_splitItems = splitItems.SplitterDistance

        WELSALIXInterface.L_splitPOS = SplitPOS.SplitterDistance
        WELSALIXInterface.L_splitFrontButtons = splitFrontButtons.SplitterDistance

        WELSALIXInterface.saveSetting_Adhoc()


        Dispose()

        ' Each port is only touched when already open. Two blank writes, each followed by a 250 ms
        ' pause, go out before the close, and every step here has its own empty Catch so one
        ' failure does not skip the rest.
        If serialPortDisplay.IsOpen Then
            If pos_cls.clearStandDisplay(serialPortDisplay) Then
                Try
                    serialPortDisplay.Write(pos_cls.stringStandDisplay(" "))

                Catch ex As Exception

                End Try
                Threading.Thread.Sleep(250)
                Try
                    serialPortDisplay.Write(pos_cls.stringStandDisplay(" "))

                Catch ex As Exception

                End Try

                Threading.Thread.Sleep(250)
                Try
                    serialPortDisplay.Close()
                Catch ex As Exception

                End Try

            End If
        End If

        ' Same blank-twice-then-close sequence as the first display, but without Try blocks, so a
        ' write or close error here leaves the handler before the remaining cleanup runs.
        If SerialPortDisplay2.IsOpen Then
            If pos_cls.clearStandDisplay2(SerialPortDisplay2) Then
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(" "))
                Threading.Thread.Sleep(250)
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(" "))
                Threading.Thread.Sleep(250)
                SerialPortDisplay2.Close()
            End If

        End If

        If WELSALIXAdmin3x.varDualScreen = True Then
            Try
                frm2ndDisplay3x.Close()
            Catch ex As Exception

            End Try
        End If

        If WELSALIXAdmin3x.varDualScreenLayout = True Then
            Try
                frm2ndDisplayLayout3x.Close()
            Catch ex As Exception

            End Try
        End If

        'close form
        Dim openForms As FormCollection = Application.OpenForms
        If openForms.OfType(Of frmReceiptStatus)().Any Then
            ' Makes one close attempt per comma-separated entry in the kitchen queue category
            ' list. For example, "A,B" gives two attempts, each closing whichever form named
            ' frmReceiptStatus is found; an attempt that finds nothing throws and is ignored.
            For Each sitem As String In WELSALIXAdmin3x.varKitchenQueueCategory.Split(",")
                Try
                    openForms("frmReceiptStatus").Close()
                Catch ex As Exception

                End Try

            Next

        End If

        Dim pcDateTime As String

        If WELSALIXAdmin3x.varAttendanceCapture = True Then

            ' Year-first, 24-hour text timestamp taken at close and passed as the checkout time.
            pcDateTime = Now.ToString("yyyy-MM-dd HH:mm:ss")

            attendance3x_cls.checkOut(WELSALIX3x.currentAdminUUID, pcDateTime, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.EndWork, 0, WELSALIXAdmin3x.varAutoCheckOutType)

        End If


        'log-out
        If logoutonClose = True Then
            WELSALIX3x.clearUser()
            With frmLogin4x
                .txtStatus.Text = ""
                .picFP.Image = Nothing
                .txtPrompt.Text = ""
                .Show()
                .txtUserName.Focus()

                ' When autoLogoutAndClose is set, the login form is closed straight after being
                ' shown. Otherwise, saved credentials are filled in only if both are non-empty,
                ' and the auto-login timer starts only if auto-login use is also enabled.
                If pos_cls.autoLogoutAndClose = True Then
                    .Close()
                ElseIf WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
                    .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                    .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
                    If WELSALIXAdmin3x.varAuto_loginUse = True Then
                        .btnCancelAutoLogin.Visible = True
                        .tmAutoLogin.Enabled = True
                        .tmAutoLogin.Start()
                    End If

                End If

                ' Checked independently of the branch above, so fingerprint capture starts
                ' whenever fingerprint login is enabled.
                If WELSALIXAdmin3x.varFingerPrint_loginUse = True Then
                    .StartCapture()
                End If
            End With
        End If

        ' Stops this form's own customer fingerprint capture, and runs whether or not the user was
        ' logged out.
        If WELSALIXAdmin3x.varMainCustomerFP = True Then
            StopCapture()
        End If


    End Sub

End Class
