' Backs up the application's settings files, local database files and several folders of support
' files into one zip archive, and can also run a database backup on the server and copy the
' archive to an extra folder. Load builds every file list and starts Timer1, and Shown then starts
' backupUp on a separate thread, so Load must finish before the worker reads those arrays. The
' worker thread never touches controls: it writes status text and a 0–100 percent into
' informationProgress and informationPercent. Timer1 on the UI thread copies those values into the
' label and progress bar, and it closes the form once the worker sets runningBackup to False.
' CreateBackup and its output handler run a separate dump process that writes a .sql file through
' the shared OutputStream.
Imports JalveRio.modGlobals
Imports System.IO
Imports Ionic.Zip
Imports ixlavel.WelsalixOnline
Imports System.Data.SqlClient


Public Class frmBackingUp
    Dim bck As Integer = 0
    ''' <summary>
    ''' Archive file name. Load gives it a "_close.zip" name, and backupUp builds a name of its own
    ''' only when this is still empty.
    ''' </summary>
    Dim bckfile As String = ""
    ''' <summary>
    ''' Created in Load, filled and saved by backupUp, and disposed by the Using block there.
    ''' </summary>
    Dim zip As ZipFile
    Dim zipdb As ZipFile
    ''' <summary>
    ''' File lists gathered in Load. A list that does not apply is re-dimensioned to zero length
    ''' rather than left as Nothing, so the later Length checks and loops in backupUp simply do
    ''' nothing.
    ''' </summary>
    Dim imgfiles() As String
    Dim networkfiles() As String
    Dim printerFiles() As String
    Dim layoutFiles() As String
    Dim xreportFiles() As String
    Dim jobsheetFiles() As String
    ''' <summary>
    ''' Read positions into the matching arrays above. Load resets them to 0 and each copy loop in
    ''' backupUp advances its own one.
    ''' </summary>
    Dim imgfileno As Integer = 0
    Dim networkfileno As Integer = 0
    Dim printerFilesNo As Integer = 0
    Dim layoutFilesNo As Integer = 0
    Dim xreportFilesNo As Integer = 0
    Dim jobsheetFilesNo As Integer = 0
    ''' <summary>
    ''' Step count built in Load; backupUp recomputes its own totalSteps from the same arrays.
    ''' </summary>
    Dim ttlsteps As Integer = 0
    Dim i As Integer = 0
    ''' <summary>
    ''' Text appended to the generated archive name, used only when backupUp has to build bckfile
    ''' itself.
    ''' </summary>
    Public suffix_filename As String = ""

    ''' <summary>
    ''' Cleared by the worker thread at the end of backupUp; Timer1 polls it to know when to close
    ''' the form.
    ''' </summary>
    Dim runningBackup As Boolean = True
    ''' <summary>
    ''' Hand-off between the worker thread (writer) and Timer1 (reader), so the worker never has to
    ''' marshal calls onto the UI thread.
    ''' </summary>
    Dim informationProgress As String = ""
    Dim informationPercent As Integer = 0
    ''' <summary>
    ''' Server session id of the connection running BACKUP DATABASE; Timer2 polls progress only
    ''' while it is greater than zero.
    ''' </summary>
    Dim session_id As Integer = 0

    ''' <summary>
    ''' Window class style bit that disables the title-bar close button, so the user cannot close
    ''' the form mid-backup; the form closes only through Timer1.
    ''' </summary>
    Private Const CP_NOCLOSE_BUTTON As Integer = &H200
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim myCp As CreateParams = MyBase.CreateParams
            myCp.ClassStyle = myCp.ClassStyle Or CP_NOCLOSE_BUTTON
            Return myCp
        End Get
    End Property

    ''' <summary>
    ''' Runs on the UI thread. The Try absorbs errors such as a percent that falls outside the bar's
    ''' range, and PerformStep's extra increment lasts only until the next tick writes Value again.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            lblInfo.Text = informationProgress
            progBackup.Value = informationPercent

            progBackup.PerformStep()
        Catch ex As Exception

        End Try
        ' Checked after the display update so the last status the worker wrote is shown before the
        ' form closes.
        If runningBackup = False Then
            Me.Timer1.Stop()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the thread started in Shown. In DotNetZip, AddFile only records a path and the file
    ''' is read during Save, so each file must stay in place and unlocked until zip.Save has
    ''' returned.
    ''' </summary>
    Private Sub backupUp()
        ' When newCreateEmptyDB is set, nothing is archived and the method returns at once.
        If newCreateEmptyDB = True Then
            Exit Sub
        End If

        If bckfile = "" Then
            ' Val gives a Double and the division is assigned to an Integer with banker's
            ' rounding, so the value runs from 0 to 6. At 37 seconds, 3.7 becomes 4 and the name
            ' is like "Tue_4<suffix>.zip"; at 25 seconds, 2.5 becomes 2. The day abbreviation
            ' follows the current culture.
            Dim newint As Integer = Val(DateTime.Now.ToString("ss")) / 10
            bckfile = DateTime.Now.ToString("ddd") & "_" & newint.ToString & suffix_filename & ".zip"
        End If
        Try
            Using zip
                ' There are 57 fixed steps plus one per collected file. With 10 images and no
                ' other files, totalSteps is 67, so the first step gives 1/67*100 = 1.49, which is
                ' stored as 1.
                Dim totalSteps As Integer = 57 + imgfiles.Length + networkfiles.Length + printerFiles.Length + layoutFiles.Length + xreportFiles.Length + jobsheetFiles.Length
                If File.Exists(My.Settings.fileLoc & "bex.inf") = True Then
                    informationProgress = "Copying bex.inf"
                    zip.AddFile(My.Settings.fileLoc & "bex.inf")
                End If
                informationPercent = (1 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "oldbad.inf") = True Then
                    informationProgress = "Copying oldbad.inf"
                    zip.AddFile(My.Settings.fileLoc & "oldbad.inf")
                End If
                informationPercent = (2 / totalSteps) * 100

                ' For the prt*.vxd names only the status text changes here. The .vxd files reach
                ' the archive through printerFiles, which Load fills from fileLoc.
                If File.Exists(My.Settings.fileLoc & "prt1.vxd") = True Then
                    informationProgress = "Copying prt1.vxd"
                End If
                informationPercent = (3 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt2.vxd") = True Then
                    informationProgress = "Copying prt2.vxd"
                End If
                informationPercent = (4 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt3.vxd") = True Then
                    informationProgress = "Copying prt3.vxd"
                End If
                informationPercent = (5 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt4.vxd") = True Then
                    informationProgress = "Copying prt4.vxd"
                End If
                informationPercent = (6 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt5.vxd") = True Then
                    informationProgress = "Copying prt5.vxd"
                End If
                informationPercent = (7 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt6.vxd") = True Then
                    informationProgress = "Copying prt6.vxd"
                End If
                informationPercent = (8 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt7.vxd") = True Then
                    informationProgress = "Copying prt7.vxd"
                End If
                informationPercent = (9 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt8.vxd") = True Then
                    informationProgress = "Copying prt8.vxd"
                End If
                informationPercent = (10 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt9.vxd") = True Then
                    informationProgress = "Copying prt9.vxd"
                End If
                informationPercent = (11 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt10.vxd") = True Then
                    informationProgress = "Copying prt10.vxd"
                End If
                informationPercent = (12 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt11.vxd") = True Then
                    informationProgress = "Copying prt11.vxd"
                End If
                informationPercent = (13 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "prt12.vxd") = True Then
                    informationProgress = "Copying prt12.vxd"
                End If
                informationPercent = (14 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "py.inf") = True Then
                    informationProgress = "Copying py.inf"
                    zip.AddFile(My.Settings.fileLoc & "py.inf")
                End If
                informationPercent = (15 / totalSteps) * 100

                ' Numbered variants py1.inf to py10.inf take steps 16 to 25; any that are absent
                ' are skipped, but their step still counts.
                For pyNo As Integer = 1 To 10
                    If File.Exists(My.Settings.fileLoc & "py" & pyNo & ".inf") = True Then
                        informationProgress = "Copying py" & pyNo & ".inf"
                        zip.AddFile(My.Settings.fileLoc & "py" & pyNo & ".inf")
                    End If
                    informationPercent = ((15 + pyNo) / totalSteps) * 100
                Next

                If File.Exists(My.Settings.fileLoc & "sett.inf") = True Then
                    informationProgress = "Copying sett.inf"
                    zip.AddFile(My.Settings.fileLoc & "sett.inf")
                End If
                informationPercent = (26 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "sn.inf") = True Then
                    informationProgress = "Copying sn.inf"
                    zip.AddFile(My.Settings.fileLoc & "sn.inf")
                End If
                informationPercent = (27 / totalSteps) * 100

                ' sn1.inf to sn10.inf take steps 28 to 37 in the same way.
                For snNo As Integer = 1 To 10
                    If File.Exists(My.Settings.fileLoc & "sn" & snNo & ".inf") = True Then
                        informationProgress = "Copying sn" & snNo & ".inf"
                        zip.AddFile(My.Settings.fileLoc & "sn" & snNo & ".inf")
                    End If
                    informationPercent = ((27 + snNo) / totalSteps) * 100
                Next

                If File.Exists(My.Settings.fileLoc & "sync.inf") = True Then
                    informationProgress = "Copying sync.inf"
                    zip.AddFile(My.Settings.fileLoc & "sync.inf")
                End If
                informationPercent = (38 / totalSteps) * 100

                If File.Exists(My.Settings.DBLoc & "welsalix3x.sdf") = True Then
                    informationProgress = "Copying welsalix3x.sdf"
                    zip.AddFile(My.Settings.DBLoc & "welsalix3x.sdf")
                    ' firstsyncdb.sdf is archived only alongside welsalix3x.sdf; if the main .sdf
                    ' is absent it is not checked.
                    If File.Exists(My.Settings.DBLoc & "firstsyncdb.sdf") = True Then
                        zip.AddFile(My.Settings.DBLoc & "firstsyncdb.sdf")
                    End If
                End If
                informationPercent = (39 / totalSteps) * 100

                If File.Exists(My.Settings.DBLoc & "lzdb.sdf") = True Then
                    informationProgress = "Copying lzdb.sdf"
                    zip.AddFile(My.Settings.DBLoc & "lzdb.sdf")
                End If

                ' When the marker file win11cs.inf exists under the global DBloc, the whole block
                ' of .mdf/.ldf databases below is skipped, and none of them is taken offline.
                If File.Exists(DBloc & "\win11cs.inf") = False Then
                    informationPercent = (40 / totalSteps) * 100
                    ' Both the log and the data file must exist. The database is set offline
                    ' before queuing so its files are closed when Save reads them, which is why
                    ' "online" is restored only after zip.Save.
                    If File.Exists(My.Settings.DBLoc & "accdb_log.ldf") And File.Exists(My.Settings.DBLoc & "accdb.mdf") Then
                        informationProgress = "Stopping database accdb_log"
                        informationPercent = (41 / totalSteps) * 100
                        setLOCALDBStatus("accdb", "offline with rollback immediate")
                        informationProgress = "Copying accdb_log.ldf and accdb.mdf"
                        zip.AddFile(My.Settings.DBLoc & "accdb_log.ldf")
                        informationPercent = (42 / totalSteps) * 100
                        zip.AddFile(My.Settings.DBLoc & "accdb.mdf")
                        informationPercent = (43 / totalSteps) * 100
                    End If

                    If File.Exists(My.Settings.DBLoc & "welsalix_archi1_log.ldf") And File.Exists(My.Settings.DBLoc & "welsalix_archi1.mdf") Then
                        informationProgress = "Stopping database welsalix_archi1"
                        informationPercent = (44 / totalSteps) * 100
                        setLOCALDBStatus("welsalix_archi1", "offline with rollback immediate")
                        informationProgress = "Copying welsalix_archi1_log.ldf and welsalix_archi1.mdf"
                        zip.AddFile(My.Settings.DBLoc & "welsalix_archi1_log.ldf")
                        informationPercent = (45 / totalSteps) * 100
                        zip.AddFile(My.Settings.DBLoc & "welsalix_archi1.mdf")
                        informationPercent = (46 / totalSteps) * 100
                    End If

                    If File.Exists(My.Settings.DBLoc & "welsalix_lz_db_log.ldf") And File.Exists(My.Settings.DBLoc & "welsalix_lz_db.mdf") Then
                        informationProgress = "Stopping database welsalix_lz_db"
                        informationPercent = (47 / totalSteps) * 100
                        setLOCALDBStatus("welsalix_lz_db", "offline with rollback immediate")
                        informationProgress = "Copying welsalix_lz_db_log.ldf and welsalix_lz_db.mdf"
                        zip.AddFile(My.Settings.DBLoc & "welsalix_lz_db_log.ldf")
                        informationPercent = (48 / totalSteps) * 100
                        zip.AddFile(My.Settings.DBLoc & "welsalix_lz_db.mdf")
                        informationPercent = (49 / totalSteps) * 100
                    End If

                    If File.Exists(My.Settings.DBLoc & "welsalix_offline_log.ldf") And File.Exists(My.Settings.DBLoc & "welsalix_offline.mdf") Then
                        informationProgress = "Stopping database welsalix_offline"
                        informationPercent = (50 / totalSteps) * 100
                        setLOCALDBStatus("welsalix_offline", "offline with rollback immediate")
                        informationProgress = "Copying welsalix_offline_log.ldf and welsalix_offline.mdf"
                        zip.AddFile(My.Settings.DBLoc & "welsalix_offline_log.ldf")
                        informationPercent = (51 / totalSteps) * 100
                        zip.AddFile(My.Settings.DBLoc & "welsalix_offline.mdf")
                        informationPercent = (52 / totalSteps) * 100
                        ' The firstsyncdb files are archived only when the welsalix_offline pair
                        ' was, and they get no status change of their own.
                        If File.Exists(My.Settings.DBLoc & "firstsyncdb_log.ldf") And File.Exists(My.Settings.DBLoc & "firstsyncdb.mdf") Then
                            zip.AddFile(My.Settings.DBLoc & "firstsyncdb_log.ldf")
                            zip.AddFile(My.Settings.DBLoc & "firstsyncdb.mdf")
                        End If
                    End If

                    ' Reuses step numbers 50 to 52, so the bar does not advance for this pair.
                    If File.Exists(My.Settings.DBLoc & "aipos_log.ldf") And File.Exists(My.Settings.DBLoc & "aipos.mdf") Then
                        informationProgress = "Stopping database aipos"
                        informationPercent = (50 / totalSteps) * 100
                        setLOCALDBStatus("aipos", "offline with rollback immediate")
                        informationProgress = "Copying aipos_log.ldf and aipos.mdf"
                        zip.AddFile(My.Settings.DBLoc & "aipos_log.ldf")
                        informationPercent = (51 / totalSteps) * 100
                        zip.AddFile(My.Settings.DBLoc & "aipos.mdf")
                        informationPercent = (52 / totalSteps) * 100
                    End If
                End If

                If File.Exists(My.Settings.DBLoc & "receiptLogo.jpg") = True Then
                    informationProgress = "Copying receiptLogo.jpg"
                    zip.AddFile(My.Settings.DBLoc & "receiptLogo.jpg")
                End If
                informationPercent = (53 / totalSteps) * 100

                If File.Exists(My.Settings.DBLoc & "receiptLogoA4.jpg") = True Then
                    informationProgress = "Copying receiptLogoA4.jpg"
                    zip.AddFile(My.Settings.DBLoc & "receiptLogoA4.jpg")
                End If
                informationPercent = (54 / totalSteps) * 100

                If File.Exists(My.Settings.DBLoc & "receiptLogoNew.jpg") = True Then
                    informationProgress = "Copying receiptLogoNew.jpg"
                    zip.AddFile(My.Settings.DBLoc & "receiptLogoNew.jpg")
                End If
                informationPercent = (55 / totalSteps) * 100

                If File.Exists(My.Settings.DBLoc & "queue_custom_alert.wav") = True Then
                    informationProgress = "Copying queue_custom_alert.wav"
                    zip.AddFile(My.Settings.DBLoc & "queue_custom_alert.wav")
                End If
                informationPercent = (56 / totalSteps) * 100

                If File.Exists(My.Settings.fileLoc & "interface.inf") = True Then
                    informationProgress = "Copying interface.inf"
                    zip.AddFile(My.Settings.fileLoc & "interface.inf")
                End If
                informationPercent = (57 / totalSteps) * 100

                ' Image files are archived only when the images option is on. The extension filter
                ' keeps earlier archives, temporary, .bck and executable files out of the new
                ' archive.
                If imgfiles.Length > 0 And WELSALIXAdmin3x.varBackupImages = True Then
                    For idx As Integer = 0 To imgfiles.Length - 1
                        If imgfileno <= imgfiles.Length Then
                            Dim tempfn As String = Path.GetFileName(imgfiles(imgfileno))
                            Dim fielEXt As String
                            fielEXt = Path.GetExtension(imgfiles(imgfileno))

                            Try
                                If fielEXt <> ".zip" And fielEXt <> ".tmp" And fielEXt <> ".bck" And fielEXt <> ".exe" Then

                                    Dim tempFilePath As String = Path.GetDirectoryName(imgfiles(imgfileno))

                                    informationProgress = "Copying " & tempfn

                                    ' The second argument is the folder path used inside the
                                    ' archive, so each entry keeps its full source directory and
                                    ' same-named files from different folders do not share one
                                    ' entry name.
                                    zip.AddFile(Path.GetFullPath(imgfiles(imgfileno)).ToString, tempFilePath)
                                End If
                                imgfileno += 1

                            Catch ex As Exception
                            End Try
                        End If
                        ' Percent for image files starts at step 56 plus the index within the
                        ' list.
                        informationPercent = ((56 + idx) / totalSteps) * 100
                    Next
                End If

                ' Shared-folder files are gated by the shared-backup option; Load already left
                ' this array empty when that option is off or the folder equals fileLoc.
                If networkfiles.Length > 0 And WELSALIXAdmin3x.varBackupShared = True Then
                    For idx As Integer = 0 To networkfiles.Length - 1
                        If networkfileno <= networkfiles.Length Then
                            Dim tempfn As String = Path.GetFileName(networkfiles(networkfileno))
                            Dim fielEXt As String
                            fielEXt = Path.GetExtension(networkfiles(networkfileno))

                            Try
                                If fielEXt <> ".zip" And fielEXt <> ".tmp" And fielEXt <> ".bck" And fielEXt <> ".exe" Then

                                    Dim tempFilePath As String = Path.GetDirectoryName(networkfiles(networkfileno))

                                    informationProgress = "Copying " & tempfn

                                    zip.AddFile(Path.GetFullPath(networkfiles(networkfileno)).ToString, tempFilePath)
                                End If
                                networkfileno += 1

                            Catch ex As Exception
                            End Try
                        End If
                        ' Each list's offset adds the lengths of the lists before it, so the bar
                        ' continues where the previous list stopped. With 10 images, 5 shared
                        ' files and totalSteps 72, the third shared file gives (56+10+2)/72*100 =
                        ' 94.4, stored as 94.
                        informationPercent = ((56 + imgfiles.Length + idx) / totalSteps) * 100
                    Next
                End If

                ' Printer, layout, report and jobsheet files are archived whenever their lists are
                ' non-empty; no option flag gates them here.
                If printerFiles.Length > 0 Then
                    For idx As Integer = 0 To printerFiles.Length - 1
                        If printerFilesNo <= printerFiles.Length Then
                            Dim tempfn As String = Path.GetFileName(printerFiles(printerFilesNo))
                            Dim fielEXt As String
                            fielEXt = Path.GetExtension(printerFiles(printerFilesNo))

                            Try
                                If fielEXt <> ".zip" And fielEXt <> ".tmp" And fielEXt <> ".bck" And fielEXt <> ".exe" Then

                                    Dim tempFilePath As String = Path.GetDirectoryName(printerFiles(printerFilesNo))

                                    informationProgress = "Copying " & tempfn

                                    zip.AddFile(Path.GetFullPath(printerFiles(printerFilesNo)).ToString, tempFilePath)
                                End If
                                printerFilesNo += 1

                            Catch ex As Exception
                            End Try
                        End If
                        informationPercent = ((56 + imgfiles.Length + networkfiles.Length + idx) / totalSteps) * 100
                    Next
                End If

                If layoutFiles.Length > 0 Then
                    For idx As Integer = 0 To layoutFiles.Length - 1
                        If layoutFilesNo <= layoutFiles.Length Then
                            Dim tempfn As String = Path.GetFileName(layoutFiles(layoutFilesNo))
                            Dim fielEXt As String
                            fielEXt = Path.GetExtension(layoutFiles(layoutFilesNo))

                            Try
                                If fielEXt <> ".zip" And fielEXt <> ".tmp" And fielEXt <> ".bck" And fielEXt <> ".exe" Then

                                    Dim tempFilePath As String = Path.GetDirectoryName(layoutFiles(layoutFilesNo))

                                    informationProgress = "Copying " & tempfn

                                    zip.AddFile(Path.GetFullPath(layoutFiles(layoutFilesNo)).ToString, tempFilePath)
                                End If
                                layoutFilesNo += 1

                            Catch ex As Exception
                            End Try
                        End If
                        informationPercent = ((56 + imgfiles.Length + networkfiles.Length + printerFiles.Length + idx) / totalSteps) * 100
                    Next
                End If

                If xreportFiles.Length > 0 Then
                    For idx As Integer = 0 To xreportFiles.Length - 1
                        If xreportFilesNo <= xreportFiles.Length Then
                            Dim tempfn As String = Path.GetFileName(xreportFiles(xreportFilesNo))
                            Dim fielEXt As String
                            fielEXt = Path.GetExtension(xreportFiles(xreportFilesNo))

                            Try
                                If fielEXt <> ".zip" And fielEXt <> ".tmp" And fielEXt <> ".bck" And fielEXt <> ".exe" Then

                                    Dim tempFilePath As String = Path.GetDirectoryName(xreportFiles(xreportFilesNo))

                                    informationProgress = "Copying " & tempfn

                                    zip.AddFile(Path.GetFullPath(xreportFiles(xreportFilesNo)).ToString, tempFilePath)
                                End If
                                xreportFilesNo += 1

                            Catch ex As Exception
                            End Try
                        End If
                        informationPercent = ((56 + imgfiles.Length + networkfiles.Length + printerFiles.Length + layoutFiles.Length + idx) / totalSteps) * 100
                    Next
                End If

                If jobsheetFiles.Length > 0 Then
                    For idx As Integer = 0 To jobsheetFiles.Length - 1
                        If jobsheetFilesNo <= jobsheetFiles.Length Then
                            Dim tempfn As String = Path.GetFileName(jobsheetFiles(jobsheetFilesNo))
                            Dim fielEXt As String
                            fielEXt = Path.GetExtension(jobsheetFiles(jobsheetFilesNo))

                            Try
                                If fielEXt <> ".zip" And fielEXt <> ".tmp" And fielEXt <> ".bck" And fielEXt <> ".exe" Then

                                    Dim tempFilePath As String = Path.GetDirectoryName(jobsheetFiles(jobsheetFilesNo))

                                    informationProgress = "Copying " & tempfn

                                    zip.AddFile(Path.GetFullPath(jobsheetFiles(jobsheetFilesNo)).ToString, tempFilePath)
                                End If
                                jobsheetFilesNo += 1

                            Catch ex As Exception
                            End Try
                        End If
                        informationPercent = ((56 + imgfiles.Length + networkfiles.Length + printerFiles.Length + layoutFiles.Length + idx) / totalSteps) * 100
                    Next
                End If

                ' make sure to use a useful SaveProgress event handler, because 
                ' the default handler is not useful. 
                AddHandler zip.SaveProgress, AddressOf MySaveProgress

                ' no parallel compression
                zip.ParallelDeflateThreshold = -1

                ' This is where every queued file is actually read and compressed. MySaveProgress
                ' takes over the status text while it runs.
                zip.Save(My.Settings.fileLoc & "\" & bckfile)
                ' Databases go back online only now, after Save has finished reading their files.
                setLOCALDBStatus("accdb", "online")
                setLOCALDBStatus("welsalix_archi1", "online")
                setLOCALDBStatus("welsalix_lz_db", "online")
                setLOCALDBStatus("welsalix_offline", "online")

                ' The extra copy needs the extra-backup flag from SN3x, a non-empty target path,
                ' and that the folder already exists; it is not created.
                If SN3x.getExtraBackup = True And WELSALIXAdmin3x.varExtraBackup <> "" And Directory.Exists(WELSALIXAdmin3x.varExtraBackup) = True Then
                    Try
                        Dim sourceSTream As New FileStream(My.Settings.fileLoc & "\" & bckfile, FileMode.Open)
                        Dim targetStream As New FileStream(WELSALIXAdmin3x.varExtraBackup & "\" & bckfile, FileMode.Create)

                        ' A 1025-byte buffer is read at most 1024 bytes at a time until Position
                        ' passes Length-1. For a 4097-byte archive, totalCount is 4096 and the
                        ' first chunk reports 1024/4096 = 25%. An empty file skips the loop.
                        Dim totalCount As Long = sourceSTream.Length - 1
                        Dim read(1024) As Byte
                        Dim count As Integer
                        While (sourceSTream.Position <= totalCount)
                            count = sourceSTream.Read(read, 0, read.Length - 1)
                            targetStream.Write(read, 0, count)
                            informationPercent = (sourceSTream.Position / totalCount) * 100
                            informationProgress = "Copying to extra backup folder(" & informationPercent & "%)"
                            Application.DoEvents()
                        End While

                        targetStream.Flush()
                        targetStream.Close()
                        sourceSTream.Close()
                    Catch ex As Exception
                        ' A copy failure is only reported; the archive saved in fileLoc is left as
                        ' it is.
                        clsTopMostMessageBox.Show("", "Fatal error, failed to copy to extra backup folder. " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End Using
            ' Optional server-side backup, run after the zip is done and outside its Using block.
            If WELSALIXAdmin3x.varCSBackup = True Then
                zipdb = New ZipFile()
                Using zipdb
                    Dim [cstr] As String = ""
                    ' STATS = 10 makes the server report progress every 10 percent. Database name
                    ' and disk path are passed as parameters rather than spliced into the text.
                    [cstr] = "BACKUP DATABASE @dbName TO  DISK = @backupPath WITH NOFORMAT, INIT,  NAME = N'welsalix_offline-Full Database Backup', SKIP, NOREWIND, NOUNLOAD,  STATS = 10"

                    ' The connection-string flag is what SqlClient requires before
                    ' BeginExecuteNonQuery may be used on this connection.
                    Using connection As New SqlConnection(sqlServerloc + "Asynchronous Processing=true;")
                        Try
                            connection.Open()

                            ' @@SPID returns this connection's session id, which lets Timer2 look
                            ' up the same request in sys.dm_exec_requests while the backup runs.
                            Dim commandwaitfor As SqlCommand = New SqlCommand("SELECT @@SPID", connection)
                            session_id = commandwaitfor.ExecuteScalar
                            Dim command As SqlCommand = New SqlCommand([cstr], connection)
                            command.Parameters.AddWithValue("@dbName", WELSALIXAdmin3x.varServerDBName)
                            ' The DISK path is resolved on the SQL Server machine. Weekday with
                            ' Sunday as the first day gives 1 to 7, so Tuesday writes
                            ' welsalix_offline3.bak. INIT overwrites the backup set already in
                            ' that file, which gives seven files that rotate weekly.
                            command.Parameters.AddWithValue("@backupPath", My.Settings.DBLoc & "\welsalix_offline" & Weekday(Today, FirstDayOfWeek.Sunday).ToString & ".bak")
                            ' The worker thread polls every 500 ms; it blocks only itself, and
                            ' Timer2 can read progress in the meantime.
                            Dim result As IAsyncResult = command.BeginExecuteNonQuery()
                            While result.IsCompleted = False
                                Threading.Thread.Sleep(500)
                            End While
                            command.EndExecuteNonQuery(result)
                            ' Zeroing the session id stops Timer2 from polling once the backup
                            ' statement has ended.
                            session_id = 0
                            connection.Close()
                        Catch ex As SqlException
                            ' Database backup errors are written only to the console; the method
                            ' still reaches the end and lets the form close.
                            Console.WriteLine("Error ({0}): {1}", ex.Number, ex.Message)
                        Catch ex As InvalidOperationException
                            Console.WriteLine("Error: {0}", ex.Message)
                        Catch ex As Exception
                            Console.WriteLine("Error: {0}", ex.Message)
                        End Try
                    End Using
                End Using
            End If
        Catch ex As Exception

        End Try
        ' Reached after success or after any error caught above, so Timer1 closes the form in
        ' either case; only the early exit at the top skips it.
        runningBackup = False
    End Sub

    ''' <summary>
    ''' Called by DotNetZip during zip.Save on the worker thread, so it writes only the shared
    ''' fields. On EntryBytesRead the percent covers the current entry only: 300 of 1200 bytes gives
    ''' 300 / 12 = 25, and it starts again for the next file.
    ''' </summary>
    Public Sub MySaveProgress(ByVal sender As Object, ByVal e As SaveProgressEventArgs)
        If e.EventType = ZipProgressEventType.Saving_Started Then
            informationProgress = "Saving: " & e.ArchiveName
        ElseIf e.EventType = ZipProgressEventType.Saving_Completed Then
            informationProgress = "Done: " & e.ArchiveName
        ElseIf e.EventType = ZipProgressEventType.Saving_BeforeWriteEntry Then
            informationProgress = "Writing: " & e.CurrentEntry.FileName & " (" & e.EntriesSaved & "/" & e.EntriesTotal & ")"
        ElseIf e.EventType = ZipProgressEventType.Saving_EntryBytesRead Then
            informationPercent = (e.BytesTransferred / (0.01 * e.TotalBytesToTransfer))
            informationProgress = "Compressing: " & e.BytesTransferred & "/" & e.TotalBytesToTransfer & " (" & informationPercent & "%)"
        End If
    End Sub

    ''' <summary>
    ''' In spite of the stack, nothing is pushed after the initial path, so the loop runs once and
    ''' returns only the .vxd files directly inside initial. A missing or unreadable folder gives an
    ''' empty list.
    ''' </summary>
    Public Shared Function GetPrinterFilesRecursive(initial As String) As List(Of String)
        ' 1.
        ' Create a list of files to return.
        Dim result As New List(Of String)

        ' 2.
        ' Create a stack for all paths to recurse into.
        ' ... Add the initial path.
        Dim stack As New Stack(Of String)
        stack.Push(initial)

        ' 3.
        ' Continue looping while there are any directories in the stack.
        ' ... Get the next directory from the stack.
        While (stack.Count > 0)
            Dim dir As String = stack.Pop

            Try
                ' A.
                ' Add all immediate files (paths) in this directory to the result.
                result.AddRange(Directory.GetFiles(dir, "*.vxd"))
            Catch ex As Exception
            End Try
        End While

        ' 4.
        ' Return the list.
        Return result
    End Function

    ''' <summary>
    ''' Prepares everything backupUp needs; WinForms raises Load before Shown, which starts the
    ''' worker.
    ''' </summary>
    Private Sub frmBackingUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)
        runningBackup = True
        ' The auto-backup setting is held as text and compared with the string "True".
        If WELSALIXAdmin3x.varAutoBackup = "True" Then
            chkAutoBackup.Checked = True
        Else
            chkAutoBackup.Checked = False
        End If
        Try
            Dim newint As Integer = Val(DateTime.Now.ToString("ss")) / 10
            ' Sets the archive name here, for example "Mon_3_close.zip", so backupUp keeps this
            ' name and does not use suffix_filename.
            bckfile = DateTime.Now.ToString("ddd") & "_" & newint.ToString & "_close.zip"
            zip = New ZipFile()
            If WELSALIXAdmin3x.varBackupImages Then
                imgfiles = GetFilesRecursive(My.Settings.fileLoc & "\img").ToArray
            Else
                ReDim imgfiles(-1)
            End If
            ttlsteps = 22 + imgfiles.Length
            ' The shared folder is scanned only when the option is on, a path is set, and the path
            ' text differs from fileLoc.
            If WELSALIXAdmin3x.varBackupShared = True And WELSALIXAdmin3x.varSharedFolder <> "" And WELSALIXAdmin3x.varSharedFolder <> My.Settings.fileLoc Then
                networkfiles = GetFilesRecursive(WELSALIXAdmin3x.varSharedFolder).ToArray
            Else
                ReDim networkfiles(-1)
            End If
            ttlsteps = ttlsteps + networkfiles.Length

            ' Printer files are collected on every run, whatever the settings.
            printerFiles = GetPrinterFilesRecursive(My.Settings.fileLoc).ToArray
            ttlsteps = ttlsteps + printerFiles.Length

            If System.IO.Directory.Exists(SettingLoc & "\layout") Then
                layoutFiles = GetFilesRecursive(SettingLoc & "\layout").ToArray
            Else
                ReDim layoutFiles(-1)
            End If
            ttlsteps = ttlsteps + layoutFiles.Length

            If System.IO.Directory.Exists(SettingLoc & "\xreports") Then
                xreportFiles = GetFilesRecursive(SettingLoc & "\xreports").ToArray
            Else
                ReDim xreportFiles(-1)
            End If
            ttlsteps = ttlsteps + xreportFiles.Length

            If System.IO.Directory.Exists(SettingLoc & "\jobsheet") Then
                jobsheetFiles = GetFilesRecursive(SettingLoc & "\jobsheet").ToArray
            Else
                ReDim jobsheetFiles(-1)
            End If
            ttlsteps = ttlsteps + jobsheetFiles.Length

            ' Each cursor restarts at the first element of its array for this run.
            imgfileno = 0
            networkfileno = 0
            printerFilesNo = 0
            layoutFilesNo = 0
            xreportFilesNo = 0
            jobsheetFilesNo = 0
            i = 0

            ' Matches the 0–100 scale of informationPercent.
            progBackup.Maximum = 100
            ' Timer1 starts polling before the worker exists; until Shown, it only shows the
            ' initial empty status.
            Timer1.Enabled = True
            Timer1.Start()

        Catch ex As Exception
            ' Load errors are shown in a message box unless newCreateEmptyDB is set.
            If newCreateEmptyDB = False Then
                MsgBox(ex.Message)
            End If
        End Try
    End Sub

    Private Sub backup()
        Dim newint As Integer = Val(DateTime.Now.ToString("ss")) / 10
        bck = 1

    End Sub

    ''' <summary>
    ''' Starting the worker after the form is visible keeps the UI thread free for Timer1. The
    ''' thread is a foreground thread, so the process does not end while it runs.
    ''' </summary>
    Private Sub frmBackingUp_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim th As New Threading.Thread(AddressOf backupUp)
        th.Start()

    End Sub

    ''' <summary>
    ''' Reads the server's completion figure for that session. If no request row exists,
    ''' ExecuteScalar returns Nothing, ToString throws, and the catch leaves "0".
    ''' </summary>
    Private Function percentComplete(session_id As Integer) As String
        Dim comm As SqlCommand = getCmd()
        comm.Connection.Open()
        Dim SqlScript As String = ""
        SqlScript = "SELECT percent_complete FROM sys.dm_exec_requests WHERE session_id = " & session_id.ToString
        comm.CommandText = SqlScript

        Dim complete As String = "0"
        Try
            complete = comm.ExecuteScalar.ToString
        Catch ex As Exception

        End Try

        comm.Connection.Close()
        Return complete
    End Function

    ''' <summary>
    ''' With a result of "42.5", Val gives 42.5 and the Integer field gets 42 under banker's
    ''' rounding, while the status text shows the unrounded string.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        If session_id > 0 Then
            Dim percentText As String = percentComplete(session_id)
            informationPercent = Val(percentText)
            informationProgress = "Backing up database (" & percentText & "%)"
        End If
    End Sub

    ''' <summary>
    ''' Opened by CreateBackup before the dump process starts, and written to by OnDataReceived1 for
    ''' each output line.
    ''' </summary>
    Dim OutputStream As IO.StreamWriter

    ''' <summary>
    ''' Raised on a thread-pool thread once for each line of the dump's output; a Nothing line marks
    ''' the end of the stream.
    ''' </summary>
    Public Sub OnDataReceived1(ByVal Sender As Object, ByVal e As DataReceivedEventArgs)
        If Not e.Data Is Nothing Then
            Dim Data As String = e.Data
            Dim ansiBytes() As Byte
            ' The line was decoded with the default code page. Turning it back into those bytes
            ' and decoding them as UTF-8 recovers text the process wrote as UTF-8, and plain ASCII
            ' passes through unchanged.
            ansiBytes = System.Text.Encoding.Default.GetBytes(Data)
            Data = System.Text.Encoding.UTF8.GetString(ansiBytes)

            informationPercent = 0
            informationProgress = Data
            ' Each line is written with a line break, so the .sql file rebuilds the dump's output
            ' line by line.
            OutputStream.WriteLine(Data)
        End If
    End Sub

    ''' <summary>
    ''' Quotes a value under Windows command-line parsing rules. Backslashes right before a quote
    ''' are doubled and the quote is escaped, so a"b becomes "a\"b". Trailing backslashes are
    ''' doubled so they do not escape the closing quote, so C:\d\ becomes "C:\d\\". Nothing becomes
    ''' "".
    ''' </summary>
    Private Shared Function QuoteArgument(ByVal value As String) As String
        Dim escaped As String = System.Text.RegularExpressions.Regex.Replace(If(value, ""), "(\\*)""", "$1$1\""")
        escaped = System.Text.RegularExpressions.Regex.Replace(escaped, "(\\+)$", "$1$1")
        Return """" & escaped & """"
    End Function

    ''' <summary>
    ''' Runs the dump executable from the startup folder and streams its output into
    ''' welsalix_offline&lt;weekday&gt;.sql in DBLoc, which overwrites the file from the same
    ''' weekday a week earlier.
    ''' </summary>
    Public Sub CreateBackup()
        Dim tempquery As String
        Dim outputfile As String

        Dim exeFileName As String = Application.StartupPath & "\mysqldump.exe"

        Dim serverip As String = WELSALIXAdmin3x.varServerIP
        Dim userName As String = WELSALIXAdmin3x.varServerUser
        Dim userPwd As String = WELSALIXAdmin3x.varServerPwd
        Dim dbName As String = WELSALIXAdmin3x.varServerDBName

        ' Each option value is attached directly after its switch with no space, and every value
        ' is quoted.
        tempquery = String.Format("-h{0} -u{1} -p{2} {3}", QuoteArgument(serverip), QuoteArgument(userName), QuoteArgument(userPwd), QuoteArgument(dbName))
        outputfile = My.Settings.DBLoc & "\welsalix_offline" & Weekday(Today, FirstDayOfWeek.Sunday).ToString & ".sql"
        OutputStream = New IO.StreamWriter(outputfile, False, System.Text.Encoding.UTF8)

        Dim psi = New ProcessStartInfo
        psi.FileName = exeFileName
        psi.Arguments = tempquery
        psi.RedirectStandardError = True
        psi.RedirectStandardInput = False
        psi.RedirectStandardOutput = True

        ' Shell execution must be off for output redirection to work.
        psi.UseShellExecute = False
        psi.CreateNoWindow = True
        psi.ErrorDialog = False

        Dim dumpProcess = New Process
        dumpProcess.StartInfo = psi

        AddHandler dumpProcess.OutputDataReceived, AddressOf OnDataReceived1
        dumpProcess.Start()
        ' Asynchronous line reading can begin only after Start, and from then on OnDataReceived1
        ' fires for each line.
        dumpProcess.BeginOutputReadLine()
        ' The wait has no timeout; it also waits for the redirected output to drain, so all lines
        ' are written before the stream is flushed and closed.
        dumpProcess.WaitForExit()

        OutputStream.Flush()
        OutputStream.Close()

        dumpProcess.Close()
    End Sub
End Class
