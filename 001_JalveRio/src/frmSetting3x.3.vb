' Event handlers for a settings form that back up and restore the program's data files as zip
' archives, assign capture devices to eight camera slots, and enable or disable related controls
' as choices change. Backup collects known data files, the database file and the image folder from
' the folders held in My.Settings. Restore unpacks an archive either over the live data folder or
' into a separate folder, after which the application exits. Camera assignment records a device's
' name and list index in a slot, and checkDuplicate makes sure no two slots take the same device.
Imports System.IO
Imports Ionic.Zip

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets through only the digits and backspace. Keys.D0 to Keys.D9 are 48 to 57, the same as the
    ''' character codes '0' to '9', and Keys.Back is 8, the backspace character. Keys.Delete is 46,
    ''' the code of '.', so a period also passes. Typing 'a' (97) is above 57 and matches neither
    ''' exception, so it is dropped.
    ''' </summary>
    Private Sub txtTaxAmount_KeyPress(sender As Object, e As KeyPressEventArgs)
        If (Asc(e.KeyChar) < Keys.D0 Or Asc(e.KeyChar) > Keys.D9) And
                   Asc(e.KeyChar) <> Keys.Delete And Asc(e.KeyChar) <> Keys.Back Then
            e.Handled = True
        End If
    End Sub

    Private Sub chkTaxOnline_CheckedChanged(sender As Object, e As EventArgs)
        Call taxCtrlGroup_check()
    End Sub

    Private Sub chkSrvcOnline_CheckedChanged(sender As Object, e As EventArgs)
        Call srvcCtrlGroup_check()
    End Sub


    ''' <summary>
    ''' Builds one archive from each data file found under fileLoc, the database file under DBLoc,
    ''' and every file in the img subfolder. Files that do not exist are skipped rather than failing
    ''' the backup.
    ''' </summary>
    Private Sub btnCopyData_Click(sender As Object, e As EventArgs)
        Dim save As New SaveFileDialog
        Try
            ' The default name carries only the day of month, for example jalveRioData07.zip on
            ' the 7th, so it repeats each month.
            save.FileName = "jalveRioData" + DateTime.Now.ToString("dd").ToString + ".zip"
            If save.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Try
                    Using zip1 As ZipFile = New ZipFile()
                        ' Each file is checked before it is added because ZipFile.AddFile throws
                        ' on a missing path.
                        If File.Exists(My.Settings.fileLoc + "\bex.inf") Then
                            zip1.AddFile(My.Settings.fileLoc + "\bex.inf")
                        End If
                        If File.Exists(My.Settings.fileLoc + "\oldbad.inf") Then
                            zip1.AddFile(My.Settings.fileLoc + "\oldbad.inf")
                        End If
                        If File.Exists(My.Settings.fileLoc + "\prt1.vxd") Then
                            zip1.AddFile(My.Settings.fileLoc + "\prt1.vxd")
                        End If
                        If File.Exists(My.Settings.fileLoc + "\prt2.vxd") Then
                            zip1.AddFile(My.Settings.fileLoc + "\prt2.vxd")
                        End If
                        If File.Exists(My.Settings.fileLoc + "\prt3.vxd") Then
                            zip1.AddFile(My.Settings.fileLoc + "\prt3.vxd")
                        End If
                        If File.Exists(My.Settings.fileLoc + "\recptno.inf") Then
                            zip1.AddFile(My.Settings.fileLoc + "\recptno.inf")
                        End If
                        If File.Exists(My.Settings.fileLoc + "\sett.inf") Then
                            zip1.AddFile(My.Settings.fileLoc + "\sett.inf")
                        End If
                        If File.Exists(My.Settings.fileLoc + "\sync.inf") Then
                            zip1.AddFile(My.Settings.fileLoc + "\sync.inf")
                        End If
                        If File.Exists(My.Settings.DBLoc + "\welsalix_offline.s3db") Then
                            zip1.AddFile(My.Settings.DBLoc + "\welsalix_offline.s3db")
                        End If

                        Dim strFile As String
                        Dim strName As String
                        ' Directory.GetFiles throws if the img folder is missing; the inner Catch
                        ' shows that error and no archive is written.
                        For Each strFile In System.IO.Directory.GetFiles(My.Settings.fileLoc + "\img")
                            strName = System.IO.Path.GetFileName(strFile)
                            ' The second argument sets the folder path each image gets inside the
                            ' archive, so images stay apart from the data files at the root.
                            zip1.AddFile(System.IO.Path.GetFullPath(strFile).ToString, My.Settings.fileLoc + "\img")
                        Next

                        ' Any existing file with the chosen name is removed first so the new
                        ' archive replaces it.
                        If File.Exists(save.FileName) Then
                            File.Delete(save.FileName)
                        End If

                        zip1.Save(save.FileName)
                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            End If
            MsgBox("File Saved")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites the live data with the contents of a chosen archive, after the user confirms.
    ''' Answering No leaves everything untouched.
    ''' </summary>
    Private Sub btnRestoreData_Click(sender As Object, e As EventArgs)
        'extract file
        Dim extract As New OpenFileDialog
        Try
            If MsgBox("Are you sure you want to overrite current data?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If

            extract.FileName = "*.zip"
            extract.Filter = "zip (*.zip)|*.zip"

            If extract.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Try
                    Using zip As ZipFile = ZipFile.Read(extract.FileName)
                        ' Flattening drops the archive's folder paths, so data files, the database
                        ' and images all land directly in fileLoc with their file names only.
                        zip.FlattenFoldersOnExtract = True

                        For Each entry As ZipEntry In zip
                            entry.Extract(My.Settings.fileLoc, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                        Next
                        ' Because of the flattening the database file now sits in fileLoc, so the
                        ' database setting is pointed there as well.
                        My.Settings.DBLoc = My.Settings.fileLoc
                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                MsgBox("Data Extracted")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unpacks an archive into a separate folder chosen by the user instead of the live data, then
    ''' shuts the program down so it is logged into again.
    ''' </summary>
    Private Sub btnRestoreBackup_Click(sender As Object, e As EventArgs)
        'extract file
        Dim folderBrowser As New FolderBrowserDialog
        Dim extract As New OpenFileDialog
        Try
            extract.FileName = "*.zip"
            extract.Filter = "zip (*.zip)|*.zip"

            If extract.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' VB evaluates AndAlso before Or, so this reads as (OK and path equals fileLoc) Or
                ' (path equals DBLoc). A match stops the restore without extracting anything.
                If folderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso folderBrowser.SelectedPath = My.Settings.fileLoc Or
                    folderBrowser.SelectedPath = My.Settings.DBLoc Then
                    MsgBox("Please select different path")
                    Exit Sub
                End If

                Try
                    Using zip As ZipFile = ZipFile.Read(extract.FileName)
                        zip.FlattenFoldersOnExtract = True

                        For Each entry As ZipEntry In zip
                            entry.Extract(folderBrowser.SelectedPath, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                        Next
                        folderBrowser.SelectedPath = folderBrowser.SelectedPath

                    End Using

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                MsgBox("Data Extracted, please re-login")

                ' This form, the login form and the kiosk form are closed before Application.Exit
                ' ends the process.
                Me.Close()
                frmLogin3x.Close()
                frmKioskControl.Close()
                Application.Exit()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fetches the inventory locations of the current branch twice: as strings for the runner list
    ''' and as a table for the default list. Any failure is swallowed without a message.
    ''' </summary>
    Private Sub btnLoc_Click(sender As Object, e As EventArgs)
        Try
            Dim bmo As New ixlavel.BmoOnline(WELSALIXAdmin3x.getAdminID, WELSALIXAdmin3x.getCompanyID,
                                    WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.getBranchID,
                                    WELSALIXAdmin3x.varCurrency, sqlceloc,
                                    sqlServerloc,
                                    generalAdminFileLoc, tLabel,
                                    generalImgPath, WELSALIXAdmin3x.varBMOLink, WELSALIXAdmin3x.varTerminalNo)

            Dim tag() As String
            Dim dt As DataTable
            ' The bmo object is built from the admin session values and connection locations
            ' above, and both calls use the same branch ID.
            tag = bmo.loadInventoryLocation(WELSALIXAdmin3x.getBranchID)
            dt = bmo.loadInventoryLocation_dt(WELSALIXAdmin3x.getBranchID)

            cboDefLocation.Items.Clear()
            cboRunnerLoc.Items.Clear()

            ' Each list starts with a blank entry so no location can be chosen.
            cboDefLocation.Items.Add("")
            cboRunnerLoc.Items.Add("")

            ' Empty strings in the array are skipped so only the single leading blank remains.
            For Each str As String In tag
                If str <> "" Then
                    cboRunnerLoc.Items.Add(str)
                End If
            Next

            ' The default list is bound to the table, showing locname and storing locuuid.
            ' SelectedValue then selects the location saved in varDefLocUUID.
            cboDefLocation.DataSource = dt
            cboDefLocation.DisplayMember = "locname"
            cboDefLocation.ValueMember = "locuuid"
            cboDefLocation.SelectedValue = WELSALIXAdmin3x.varDefLocUUID

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' All eight camera buttons follow this pattern. If nothing is selected, SelectedItem is
    ''' Nothing, the first Try leaves tmp empty, and the second Try fails when it reads SelectedItem
    ''' again, which shows "No camera selected".
    ''' </summary>
    Private Sub btnCam1_Click(sender As Object, e As EventArgs)
        Dim tmp As String = ""
        Try
            tmp = lstDevice.SelectedItem.ToString
        Catch ex As Exception

        End Try

        Try
            ' A slot stores the device name in Text and its list index in Tag, so both are passed
            ' on to the duplicate check.
            If checkDuplicate(tmp, lstDevice.SelectedIndex) = True Then
                txtCam1.Text = lstDevice.SelectedItem.ToString
                txtCam1.Tag = lstDevice.SelectedIndex
            Else
                MsgBox("The camera had been use")
            End If
        Catch ex As Exception
            MsgBox("No camera selected")
        End Try
    End Sub

    Private Sub btnCam2_Click(sender As Object, e As EventArgs)
        Dim tmp As String = ""
        Try
            tmp = lstDevice.SelectedItem.ToString
        Catch ex As Exception

        End Try

        Try
            If checkDuplicate(tmp, lstDevice.SelectedIndex) = True Then
                txtCam2.Text = lstDevice.SelectedItem.ToString
                txtCam2.Tag = lstDevice.SelectedIndex
            Else
                MsgBox("The camera had been use")
            End If
        Catch ex As Exception
            MsgBox("No camera selected")
        End Try
    End Sub

    Private Sub btnCam3_Click(sender As Object, e As EventArgs)
        Dim tmp As String = ""
        Try
            tmp = lstDevice.SelectedItem.ToString
        Catch ex As Exception

        End Try

        Try
            If checkDuplicate(tmp, lstDevice.SelectedIndex) = True Then
                txtCam3.Text = lstDevice.SelectedItem.ToString
                txtCam3.Tag = lstDevice.SelectedIndex
            Else
                MsgBox("The camera had been use")
            End If
        Catch ex As Exception
            MsgBox("No camera selected")
        End Try
    End Sub

    Private Sub btnCam4_Click(sender As Object, e As EventArgs)
        Dim tmp As String = ""
        Try
            tmp = lstDevice.SelectedItem.ToString
        Catch ex As Exception

        End Try

        Try
            If checkDuplicate(tmp, lstDevice.SelectedIndex) = True Then
                txtCam4.Text = lstDevice.SelectedItem.ToString
                txtCam4.Tag = lstDevice.SelectedIndex
            Else
                MsgBox("The camera had been use")
            End If
        Catch ex As Exception
            MsgBox("No camera selected")
        End Try
    End Sub

    Private Sub btnCam5_Click(sender As Object, e As EventArgs)
        Dim tmp As String = ""
        Try
            tmp = lstDevice.SelectedItem.ToString
        Catch ex As Exception

        End Try

        Try
            If checkDuplicate(tmp, lstDevice.SelectedIndex) = True Then
                txtCam5.Text = lstDevice.SelectedItem.ToString
                txtCam5.Tag = lstDevice.SelectedIndex
            Else
                MsgBox("The camera had been use")
            End If
        Catch ex As Exception
            MsgBox("No camera selected")
        End Try
    End Sub

    Private Sub btnCam6_Click(sender As Object, e As EventArgs)
        Dim tmp As String = ""
        Try
            tmp = lstDevice.SelectedItem.ToString
        Catch ex As Exception

        End Try

        Try
            If checkDuplicate(tmp, lstDevice.SelectedIndex) = True Then
                txtCam6.Text = lstDevice.SelectedItem.ToString
                txtCam6.Tag = lstDevice.SelectedIndex
            Else
                MsgBox("The camera had been use")
            End If
        Catch ex As Exception
            MsgBox("No camera selected")
        End Try
    End Sub

    Private Sub btnCam7_Click(sender As Object, e As EventArgs)
        Dim tmp As String = ""
        Try
            tmp = lstDevice.SelectedItem.ToString
        Catch ex As Exception

        End Try

        Try
            If checkDuplicate(tmp, lstDevice.SelectedIndex) = True Then
                txtCam7.Text = lstDevice.SelectedItem.ToString
                txtCam7.Tag = lstDevice.SelectedIndex
            Else
                MsgBox("The camera had been use")
            End If
        Catch ex As Exception
            MsgBox("No camera selected")
        End Try
    End Sub

    Private Sub btnCam8_Click(sender As Object, e As EventArgs)
        Dim tmp As String = ""
        Try
            tmp = lstDevice.SelectedItem.ToString
        Catch ex As Exception

        End Try

        Try
            If checkDuplicate(tmp, lstDevice.SelectedIndex) = True Then
                txtCam8.Text = lstDevice.SelectedItem.ToString
                txtCam8.Tag = lstDevice.SelectedIndex
            Else
                MsgBox("The camera had been use")
            End If
        Catch ex As Exception
            MsgBox("No camera selected")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the device is still free, meaning no slot holds both this name and this
    ''' index. For example, if txtCam3 holds "Cam A" with Tag 2, checking "Cam A" with index 2
    ''' counts 1 and returns False.
    ''' </summary>
    Private Function checkDuplicate(str As String, camno As Integer) As Boolean
        Dim dicount As Integer = 0
        ' Tag is an Object, so the comparison with the Integer is late bound. A cleared slot's
        ' Nothing converts to 0 and only matches index 0 when its Text also matches.
        If txtCam1.Text = str And txtCam1.Tag = camno Then
            dicount = dicount + 1
        End If

        If txtCam2.Text = str And txtCam2.Tag = camno Then
            dicount = dicount + 1
        End If

        If txtCam3.Text = str And txtCam3.Tag = camno Then
            dicount = dicount + 1
        End If

        If txtCam4.Text = str And txtCam4.Tag = camno Then
            dicount = dicount + 1
        End If

        If txtCam5.Text = str And txtCam5.Tag = camno Then
            dicount = dicount + 1
        End If

        If txtCam6.Text = str And txtCam6.Tag = camno Then
            dicount = dicount + 1
        End If

        If txtCam7.Text = str And txtCam7.Tag = camno Then
            dicount = dicount + 1
        End If

        If txtCam8.Text = str And txtCam8.Tag = camno Then
            dicount = dicount + 1
        End If

        ' The count of matching slots is only tested against zero; one or more matches marks the
        ' device as taken.
        If dicount > 0 Then
            Return False
        Else
            Return True
        End If


    End Function

    ''' <summary>
    ''' Clearing both Text and Tag frees the slot, so checkDuplicate no longer matches it and the
    ''' device can be assigned again.
    ''' </summary>
    Private Sub btnCam1Clear_Click(sender As Object, e As EventArgs)
        txtCam1.Text = ""
        txtCam1.Tag = Nothing
    End Sub

    Private Sub btnCam2Clear_Click(sender As Object, e As EventArgs)
        txtCam2.Text = ""
        txtCam2.Tag = Nothing
    End Sub

    Private Sub btnCam3Clear_Click(sender As Object, e As EventArgs)
        txtCam3.Text = ""
        txtCam3.Tag = Nothing
    End Sub

    Private Sub btnCam4Clear_Click(sender As Object, e As EventArgs)
        txtCam4.Text = ""
        txtCam4.Tag = Nothing
    End Sub

    Private Sub btnCam5Clear_Click(sender As Object, e As EventArgs)
        txtCam5.Text = ""
        txtCam5.Tag = Nothing
    End Sub

    Private Sub btnCam6Clear_Click(sender As Object, e As EventArgs)
        txtCam6.Text = ""
        txtCam6.Tag = Nothing
    End Sub

    Private Sub btnCam7Clear_Click(sender As Object, e As EventArgs)
        txtCam7.Text = ""
        txtCam7.Tag = Nothing
    End Sub

    Private Sub btnCam8Clear_Click(sender As Object, e As EventArgs)
        txtCam8.Text = ""
        txtCam8.Tag = Nothing
    End Sub

    Private Sub lblAirtimeReload_Click(sender As Object, e As EventArgs)
        Process.Start("https://www.isms.com.my/buy_airtime.php")
    End Sub

    ''' <summary>
    ''' Fills the category discount list for the current company, but only once WELSALIX3x exists.
    ''' It reads through the SQL adapter that getAdp returns, with the company ID passed as a
    ''' parameter.
    ''' </summary>
    Private Sub populateCategory()
        If WELSALIX3x IsNot Nothing Then
            Dim dt As New DataTable
            ' Rows count as not deleted when datedelete is null, empty or earlier than the fixed
            ' cutoff. Rows whose offline flag is '3' are excluded, while a null flag is kept.
            Dim query As String = "Select categoryuuid, category From itemcategory where  companyid=@companyid AND (datedelete is null or datedelete ='' or datedelete<'2010-01-01 00:00:01') and (offline <> '3' or offline is null) order by category;"
            Dim da As SqlClient.SqlDataAdapter = getAdp(query)
            da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            da.Fill(dt)

            cboCategoryDiscount.DataSource = dt
            cboCategoryDiscount.DisplayMember = "category"
            cboCategoryDiscount.ValueMember = "categoryuuid"
            ' An index of -1 leaves nothing selected after binding, so no category is chosen by
            ' default.
            cboCategoryDiscount.SelectedIndex = -1
        End If

    End Sub

    ''' <summary>
    ''' Only the fields that the chosen reset period needs are enabled: Week uses the week field,
    ''' Month the day, and Year both day and month. Any other text leaves the fields as they were.
    ''' </summary>
    Private Sub cboPointResetAge_SelectedIndexChanged(sender As Object, e As EventArgs)
        If cboPointResetAge.Text = "Week" Then
            cboPointResetWeek.Enabled = True
            cboPointResetDay.Enabled = False
            cboPointResetMonth.Enabled = False
        ElseIf cboPointResetAge.Text = "Month" Then
            cboPointResetWeek.Enabled = False
            cboPointResetDay.Enabled = True
            cboPointResetMonth.Enabled = False
        ElseIf cboPointResetAge.Text = "Year" Then
            cboPointResetWeek.Enabled = False
            cboPointResetDay.Enabled = True
            cboPointResetMonth.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' With the Receipt range, including the current receipt is forced on and locked. Any other
    ''' range unlocks the box but keeps its current value.
    ''' </summary>
    Private Sub cboAutoDiscountRange_SelectedIndexChanged(sender As Object, e As EventArgs)
        If cboAutoDiscountRange.Text = "Receipt" Then
            chkAutoDiscountIncludeCurrent.Checked = True
            chkAutoDiscountIncludeCurrent.Enabled = False
        Else
            chkAutoDiscountIncludeCurrent.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This handler and the non-member one run the same logic, so a change to either box looks at
    ''' both. The range stays enabled while at least one is checked. With both unchecked it is
    ''' disabled and set back to Receipt.
    ''' </summary>
    Private Sub chkAutoDiscountMember_CheckedChanged(sender As Object, e As EventArgs)
        cboAutoDiscountRange.Enabled = True
        If chkAutoDiscountMember.Checked = True Or chkAutoDiscountNonMember.Checked = True Then
            cboAutoDiscountRange.Enabled = True
        ElseIf chkAutoDiscountMember.Checked = False And chkAutoDiscountNonMember.Checked = False Then
            cboAutoDiscountRange.Enabled = False
            cboAutoDiscountRange.Text = "Receipt"
        End If
    End Sub

    Private Sub chkAutoDiscountNonMember_CheckedChanged(sender As Object, e As EventArgs)
        cboAutoDiscountRange.Enabled = True
        If chkAutoDiscountMember.Checked = True Or chkAutoDiscountNonMember.Checked = True Then
            cboAutoDiscountRange.Enabled = True
        ElseIf chkAutoDiscountMember.Checked = False And chkAutoDiscountNonMember.Checked = False Then
            cboAutoDiscountRange.Enabled = False
            cboAutoDiscountRange.Text = "Receipt"
        End If
    End Sub
End Class
