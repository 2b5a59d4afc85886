' Handles three moments in the life of the point-of-sale form: closing, key presses and a delayed
' startup pass. On close, the handler can refuse the close, ask for an exit permission and upload
' a sales report. The upload runs only when the upload-on-close setting is on and
' getFTPPOSOFFBetweenTime allows it; the report kind comes from the WELSALIXAdmin3x.varFTPReport
' setting. Key presses go first to pos_cls.pos_keyDown. The startup timer loads contacts,
' employees, the receipt number and the customer displays once, then hands off to a worker thread
' and tmrStartupBG. The steps share state through pos_cls, WELSALIXAdmin3x settings and
' frmKioskControl.frm2show.
Imports System.Xml, System.Data
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SqlClient
Imports System.Threading
Imports DevExpress.Utils
Imports System.Data.SqlServerCe
Imports DevExpress.XtraReports.UI
Imports ixlavel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraSplashScreen
Imports DPFP.Capture
Imports JalveRio.clsPOS


Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    Private Sub frmPOS25x_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Refuses the close while a sync runs and records an alert. Setting Cancel does not end
        ' this handler, so the checks, password prompt and upload below still run.
        If isSynchronizing = True Then
            alert_dll.insertAlert("", "", "", "Attempting to close program during sync.", clsAlert3x.alertType.ATTEMPTRESET, WELSALIX3x.currentAdminUUID, "", 1, False)
            Call WelsalixOnline.clsTopMostMessageBox.Show("", "Synchronization in progress.", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            e.Cancel = True
        End If
        ' An open queue-number form also blocks closing. One match is enough, so the loop stops at
        ' the first one.
        For Each f As Form In Application.OpenForms
            If TypeOf f Is frmQnum Then
                MsgBox("Please close Queue number form.", vbOKOnly, "Cannot close")
                e.Cancel = True
                Exit For
            End If
        Next

        ' With the logout-auth setting on, exiting needs the "exit pos" permission from the
        ' password dialog. This is skipped entirely when frm2show is "MDIHrm", and then no upload
        ' runs and frm2show is left unchanged.
        If WELSALIXAdmin3x.varAuthLogout Then
            If frmKioskControl.frm2show <> "MDIHrm" Then
                frmPassword3x.permission_to_verify = ""
                frmPassword3x.permission_to_verify2 = "exit pos"
                frmPassword3x.ShowDialog()
                ' A failed or cancelled authentication keeps the form open and skips the upload.
                If frmPassword3x.permission_authenticated = False Then
                    e.Cancel = True

                Else
                    Try
                        ' The upload runs only if upload-on-close is on and the time window allows
                        ' it. The window check returns True when no window is set.
                        If WELSALIXAdmin3x.varFTPPOSOff And getFTPPOSOFFBetweenTime() Then
                            Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
                            ' Picks the upload routine by exact, case-sensitive match on the
                            ' configured report name. An unmatched name uploads nothing. Two names
                            ' open frmReportUpload as a dialog instead of uploading directly.
                            If WELSALIXAdmin3x.varFTPReport = "JalraVan Hourly Report" Then
                                report.ftpUploadJalraVanReport(Nothing)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "Far East Organization" Then
                                report.ftpUploadFarEastReport(Nothing)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "The Quill City Mall" Then
                                report.ftpUploadQuillCityReport(Nothing)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "Paradigm Mall" Then
                                report.ftpUploadParadigmMallReport(Nothing)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "Sungei Wang Plaza" Then
                                report.ftpUploadSgWangReport(Nothing)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "Capitaland" Then
                                report.ftpUploadCapitalandReport(Nothing)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "1Utama" Then
                                frmReportUpload.ShowDialog()

                            ElseIf WELSALIXAdmin3x.varFTPReport = "Dpulze mall" Then
                                report.ftpUploadDpulzeMallReport(Nothing)

                            ElseIf WELSALIXAdmin3x.varFTPReport = "Atria Mall" Then
                                report.ftpUploadAtriaMallReport(Nothing)

                            ElseIf WELSALIXAdmin3x.varFTPReport = "Design Village" Then
                                report.ftpUploadDesignVillageReport(Nothing)

                            ElseIf WELSALIXAdmin3x.varFTPReport = "Gateway@KLIA2" Then
                                report.ftpUploadGatewayAtKLIA2Report(Nothing)

                            ElseIf WELSALIXAdmin3x.varFTPReport = "Kuantan City Mall" Then
                                report.ftpUploadKuantanCityMallReport(Nothing)

                            ElseIf WELSALIXAdmin3x.varFTPReport = "Melawati Mall" Then
                                report.ftpUploadMelawatiMallReport(Nothing)

                            ElseIf WELSALIXAdmin3x.varFTPReport = "TEQ Solutions" Then
                                frmReportUpload.ShowDialog()
                            ElseIf WELSALIXAdmin3x.varFTPReport = "West Coast Plaza" Then
                                report.ftpUploadWestCoastPlazaReport(Nothing, False)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "The Seletar Mall" Then
                                report.ftpUploadTheSeletarMallReport(Nothing)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "Jurong Point" Then
                                report.ftpUploadJurongPointReport(Nothing)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "City Square" Then
                                report.ftpUploadCitySquareReport(Nothing)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "IOI City Mall" Then
                                report.ftpUploadDesignVillageReport(Nothing)
                            ElseIf WELSALIXAdmin3x.varFTPReport = "Tangent 360 JSON" Then
                                report.ftpUploadDCSSynthesisTangent360JSONReport(Nothing)
                            End If

                        End If
                    Catch ex As Exception
                        ' Any exception from an upload is only logged as a REPORT alert, so a
                        ' failed upload never blocks closing.
                        alert_dll.insertAlert("", "", "", "Report upload failed during shutdown.", clsAlert3x.alertType.REPORT, WELSALIX3x.currentAdminUUID, "", 1, False)
                    End Try
                    ' Reached after a successful authentication, whether or not the upload worked.
                    frmKioskControl.frm2show = "frmlogin"

                End If
            End If
        Else
            Try
                ' Same upload dispatch as the authenticated branch, used when no exit permission
                ' is required.
                If WELSALIXAdmin3x.varFTPPOSOff And getFTPPOSOFFBetweenTime() Then
                    Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
                    If WELSALIXAdmin3x.varFTPReport = "JalraVan Hourly Report" Then
                        report.ftpUploadJalraVanReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Far East Organization" Then
                        report.ftpUploadFarEastReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "The Quill City Mall" Then
                        report.ftpUploadQuillCityReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Paradigm Mall" Then
                        report.ftpUploadParadigmMallReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Sungei Wang Plaza" Then
                        report.ftpUploadSgWangReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Capitaland" Then
                        report.ftpUploadCapitalandReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "1Utama" Then
                        frmReportUpload.ShowDialog()

                    ElseIf WELSALIXAdmin3x.varFTPReport = "Dpulze mall" Then
                        report.ftpUploadDpulzeMallReport(Nothing)

                    ElseIf WELSALIXAdmin3x.varFTPReport = "Atria Mall" Then
                        report.ftpUploadAtriaMallReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Design Village" Then
                        report.ftpUploadDesignVillageReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Gateway@KLIA2" Then
                        report.ftpUploadGatewayAtKLIA2Report(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Kuantan City Mall" Then
                        report.ftpUploadKuantanCityMallReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Melawati Mall" Then
                        report.ftpUploadMelawatiMallReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "TEQ Solutions" Then
                        frmReportUpload.ShowDialog()
                    ElseIf WELSALIXAdmin3x.varFTPReport = "West Coast Plaza" Then
                        report.ftpUploadWestCoastPlazaReport(Nothing, False)

                    ElseIf WELSALIXAdmin3x.varFTPReport = "The Seletar Mall" Then
                        report.ftpUploadTheSeletarMallReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Jurong Point" Then
                        report.ftpUploadJurongPointReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "City Square" Then
                        report.ftpUploadCitySquareReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "IOI City Mall" Then
                        report.ftpUploadDesignVillageReport(Nothing)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Tangent 360 JSON" Then
                        report.ftpUploadDCSSynthesisTangent360JSONReport(Nothing)
                    End If

                End If
            Catch ex As Exception
                alert_dll.insertAlert("", "", "", "Report upload failed during shutdown.", clsAlert3x.alertType.REPORT, WELSALIX3x.currentAdminUUID, "", 1, False)
            End Try
            frmKioskControl.frm2show = "frmlogin"
        End If
        ' Runs on every close attempt, including ones cancelled above.
        pos_cls.checkPosLayoutIntegrity()

    End Sub

    ''' <summary>
    ''' Returns True when the current time lies inside the configured daily window, or whenever the
    ''' window option is off. The start hour is given in 12-hour form with an AM/PM flag, and the
    ''' length in whole hours.
    ''' </summary>
    Private Function getFTPPOSOFFBetweenTime() As Boolean
        getFTPPOSOFFBetweenTime = False
        If WELSALIXAdmin3x.varFTPPOSOffBetween Then
            Dim currTime, startTime, endTime As Date
            Dim timeHour As Integer
            Dim timeSpan As TimeSpan
            timeHour = WELSALIXAdmin3x.varFTPPOSOffBetweenTime
            ' Converts to 24-hour form: 12 PM stays 12, 12 AM becomes 0, and 3 PM becomes 15. Any
            ' other flag value leaves the hour as configured.
            If WELSALIXAdmin3x.varFTPPOSOffBetweenAMPM = "PM" Then
                If timeHour <> 12 Then
                    timeHour = timeHour + 12
                End If
            ElseIf WELSALIXAdmin3x.varFTPPOSOffBetweenAMPM = "AM" Then
                If timeHour = 12 Then
                    timeHour = 0
                End If
            End If
            ' Builds today's date at the start hour by putting the hour into the format text. The
            ' resulting string is then converted to a Date.
            startTime = DateTime.Now.ToString("yyyy-MM-dd " + timeHour.ToString + ":00:00")
            timeSpan = New TimeSpan(WELSALIXAdmin3x.varFTPPOSOffBetweenHours, 0, 0)
            ' The end is the start plus the configured hours. For example, 3 PM with 4 hours gives
            ' 15:00 to 19:00 today.
            endTime = startTime.Add(timeSpan)
            currTime = DateTime.Now
            ' DateDiff counts minute boundaries crossed, so both ends are exclusive at minute
            ' level. With 15:00 to 19:00, 15:00:30 gives 0 and fails, while 15:01 through 18:59
            ' pass. The start is always today, so after midnight a window begun the previous
            ' evening no longer matches.
            If DateDiff(DateInterval.Minute, startTime, currTime) > 0 And DateDiff(DateInterval.Minute, endTime, currTime) < 0 Then
                getFTPPOSOFFBetweenTime = True
            Else
                getFTPPOSOFFBetweenTime = False
            End If
        Else
            getFTPPOSOFFBetweenTime = True
        End If
    End Function
    Private Sub frmPOS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The key without its modifiers, as KeyValue gives it on .NET (Mono's KeyValue keeps Ctrl/Shift/Alt bits).
        Dim key As Integer = CInt(e.KeyCode)
        ' pos_cls decides whether the key is consumed. Only a True result marks it handled.
        If pos_cls.pos_keyDown(key, genPanel, Nothing, Nothing, Nothing, Nothing, Nothing) Then e.Handled = True
        ' Enter in the table-name box loads the chosen table. The flag is set first so the layout
        ' code knows it is populating. SelectedValue.ToString requires a selected item.
        If txtTableName.Focused AndAlso e.KeyValue = 13 Then
            pos_cls.populatingPOSFromLayout = True
            txtTableName.Text = txtTableName.Text

            pos_cls.pos_txtTableNameSelectedIndexChanged(txtTableName.SelectedValue.ToString)
        End If

    End Sub
    Private Sub timerLayout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerLayout.Tick
        ' The timer turns itself off on its first tick, so this loading pass runs once unless
        ' something re-enables it. The 30-second interval applies if it is restarted.
        timerLayout.Interval = 30000
        timerLayout.Enabled = False


        ' A failure to show the wait form is ignored so that startup loading still goes ahead.
        Try
            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            SplashScreenManager.Default.SetWaitFormDescription("Populating contacts")
        Catch ex As Exception

        End Try



        pos_cls.populateContacttoCbo(populatingContact, leContacts, GridLookUpEdit1View)

        ' Closes the wait form once contacts are loaded.
        SplashScreenManager.CloseForm(False)


        ' Restores the previously selected customer after the contact list is refilled, when one
        ' was set.
        If selectedcustomeruuid <> "" Then
            leContacts.EditValue = selectedcustomeruuid
        End If

        pos_cls.populateEmployeetoCbo(pos_cls.populatingEmployee, cboServiceBy)
        Try
            ' A failed receipt-number check is reported to the user but does not stop the
            ' remaining startup steps.
            pos_cls.checkReceiptNo()
        Catch ex As Exception
            WelsalixOnline.clsTopMostMessageBox.Show("", "System is unable to check for next receipt number" & vbNewLine & _
                  "If it is incorrect" & vbNewLine & _
                  "Please manually fill in the next receipt number in settings", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        checkBtn()

        btnPermCheck()

        pos_cls.sendToDisplay1(WELSALIXAdmin3x.varDisplayLine1, WELSALIXAdmin3x.varDisplayLine2)
        ' The second pole display is written only when its serial port is already open. It is
        ' cleared first, and then both configured lines are sent in order.
        If SerialPortDisplay2.IsOpen Then
            pos_cls.clearStandDisplay2(SerialPortDisplay2)
            SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varDisplayLine1))
            SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varDisplayLine2))
        End If
        pos_cls.getTotalReceiptsToday()
        pos_cls.updateTotalReceiptsTodayView()
        ' Buttons are disabled here while the cache is built.
        pos_cls.disableAllbtn()

        lblFadeLabel.Visible = True
        lblFadeLabel.Text = "Populating cache..."

        Dim th As Threading.Thread
        ' Starts ne on a new thread. The thread is not marked as background, so it keeps the
        ' process alive until ne returns.
        th = New Threading.Thread(AddressOf ne)
        th.Start()

        tmrStartupBG.Start()

    End Sub

End Class
