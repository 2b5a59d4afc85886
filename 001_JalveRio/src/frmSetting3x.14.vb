' Adds the maintenance part of the settings form: saving location settings and a column of data
' migration and database reset actions. data_migration empties Panel2 of container and fills it
' with buttons, each wired by AddHandler to a handler below that opens a migration dialog or
' resets data. One reset sets every a_ver row's version through an SqlCommand from getCmd. The
' other replaces the LocalDB database files with a first-sync copy. The remaining handlers copy
' check box state into WELSALIXAdmin3x or open a modal dialog.
Imports system.data.sqlclient
Imports System.Data.OleDb
Imports ixlavel.tsql_mysql

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the current locations into three user settings, then calls Save so they persist to
    ''' the next run rather than only for this session.
    ''' </summary>
    Private Sub save_setting()
        My.Settings.fileLoc = SettingLoc
        My.Settings.DBLoc = dbloc_btn
        My.Settings.networkLoc = WELSALIXAdmin3x.varSharedFolder
        My.Settings.Save()
    End Sub

    Private Sub btnMigrate_Click(sender As Object, e As EventArgs)
        frmDataMigration.ShowDialog()
    End Sub

    Private Sub btnMigrateBELVAREN_Click(sender As Object, e As EventArgs)
        frmDataMigrationBELVAREN.ShowDialog()
    End Sub

    Private Sub btnMigrateCSAL_Click(sender As Object, e As EventArgs)
        frmDataMigrationCSCS.ShowDialog()
    End Sub

    Private Sub btnMigrateCSMY_Click(sender As Object, e As EventArgs)
        frmDataMigrationCSMY.ShowDialog()
    End Sub

    Private Sub btnMigrateALMY_Click(sender As Object, e As EventArgs)
        frmDataMigrationALMY.ShowDialog()
    End Sub

    ''' <summary>
    ''' The update has no WHERE clause, so every a_ver row gets version '0'. The SQL text is passed
    ''' through t_my_insert before it runs. The connection is opened and closed around this single
    ''' command.
    ''' </summary>
    Private Sub btnResetDBVer_Click(sender As Object, e As EventArgs)
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "update a_ver set [version] = '0';"
        cmd.CommandText = t_my_insert(cmd.CommandText)
        cmd.ExecuteScalar()
        cmd.Connection.Close()
        Dim f As New frmTopMsgBox
        f.showMsg("Done", True, "Ok", True, , False, , False, 1300, False, True)
    End Sub

    ''' <summary>
    ''' The confirmation is shown modally with its auto-off timer disabled, so it waits for the
    ''' user. Work continues only when clicked is 2. Button2 is the one labelled Ok and given focus.
    ''' </summary>
    Private Sub btnResetDB_Click(sender As Object, e As EventArgs)
        Dim f As New frmTopMsgBox
        f.Label1.Visible = True
        f.Timer_autooff.Interval = 1500
        f.Timer_autooff.Enabled = False

        f.Label1.Text = "Warning, this will completely erase all your data, continue?"
        f.Button1.Visible = True
        f.Button1.Text = "Cancel"
        f.Button2.Visible = True : f.Button2.Text = "Ok" : f.Button2.Select()
        f.ShowDialog()

        If f.clicked = 2 Then
            ' ToUpper makes the match case-insensitive, so "(localdb)\..." qualifies. For any
            ' other server, nothing is done and no message is shown.
            If WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") Then
                Dim firstSyncDB As String = "firstsyncdb"
                ' Only the first-sync .mdf is checked for existence. The matching _log.ldf is
                ' assumed to sit beside it in DBloc.
                If System.IO.File.Exists(DBloc & firstSyncDB & ".mdf") Then
                    'update the DB status to offline rollback immediate so .ldf and .mdf files can be deleted.
                    setLOCALDBStatus("welsalix_offline", "offline with rollback immediate")
                    ' Both live files are removed only after the database is offline. Copying with
                    ' overwrite True also replaces any file the deletes left behind.
                    System.IO.File.Delete(DBloc & "welsalix_offline.mdf")
                    System.IO.File.Delete(DBloc & "welsalix_offline_log.ldf")

                    Dim mdfInfo = New System.IO.FileInfo(DBloc & firstSyncDB & ".mdf")
                    mdfInfo.CopyTo(DBloc & "welsalix_offline.mdf", True)
                    Dim ldfInfo = New System.IO.FileInfo(DBloc & firstSyncDB & "_log.ldf")
                    ldfInfo.CopyTo(DBloc & "welsalix_offline_log.ldf", True)

                    ' Brought online only after both copies finish, so the server attaches the
                    ' fresh first-sync pair together.
                    setLOCALDBStatus("welsalix_offline", "online")
                    savedClicked = True
                    Dim f2 As New frmTopMsgBox
                    f2.showMsg("DB has been reset, please restart this application.", True, "Ok", True, , False, , False, 1300, False, True)
                Else
                    Dim f2 As New frmTopMsgBox
                    f2.showMsg("First sync DB not found.", True, "Ok", True, , False, , False, 1300, False, True)
                End If
            End If
        End If
    End Sub

    Private Sub data_migration()

        ' Clearing first keeps repeated calls from stacking duplicate buttons on the panel.
        Me.container.Panel2.Controls.Clear()

        'first button
        Dim btnMigrate As New Button
        With btnMigrate
            .Text = "Data Migration from 24x to 25x"
            .Width = 180
            .Height = 50
            .Location = New Point(10, 10)
        End With
        AddHandler btnMigrate.Click, AddressOf btnMigrate_Click

        Dim btnMigrateBELVAREN As New Button
        With btnMigrateBELVAREN
            .Text = "Data Migration from AL to CS"
            .Width = 180
            .Height = 50
            ' Each button is placed 10 pixels below the previous one's bottom edge. With height
            ' 50, the Y positions run 10, 70, 130, 190, 250, 310, 370.
            .Location = New Point(btnMigrate.Location.X, btnMigrate.Location.Y + btnMigrate.Height + 10)
        End With
        AddHandler btnMigrateBELVAREN.Click, AddressOf btnMigrateBELVAREN_Click

        Dim btnMigrateALAL As New Button
        With btnMigrateALAL
            .Text = "Data Migration from CS to CS"
            .Width = 180
            .Height = 50
            .Location = New Point(btnMigrateBELVAREN.Location.X, btnMigrateBELVAREN.Location.Y + btnMigrateBELVAREN.Height + 10)
        End With
        ' This "CS to CS" button is wired to btnMigrateCSAL_Click, which opens
        ' frmDataMigrationCSCS.
        AddHandler btnMigrateALAL.Click, AddressOf btnMigrateCSAL_Click

        Dim btnMigrateCSMY As New Button
        With btnMigrateCSMY
            .Text = "Data Migration from CS to MySQL"
            .Width = 180
            .Height = 50
            .Location = New Point(btnMigrateALAL.Location.X, btnMigrateALAL.Location.Y + btnMigrateALAL.Height + 10)
        End With
        AddHandler btnMigrateCSMY.Click, AddressOf btnMigrateCSMY_Click

        Dim btnMigrateALMY As New Button
        With btnMigrateALMY
            .Text = "Data Migration from AL to MySQL"
            .Width = 180
            .Height = 50
            .Location = New Point(btnMigrateCSMY.Location.X, btnMigrateCSMY.Location.Y + btnMigrateCSMY.Height + 10)
        End With
        AddHandler btnMigrateALMY.Click, AddressOf btnMigrateALMY_Click

        Dim btnResetDBVer As New Button
        With btnResetDBVer
            .Text = "Reset DBver/a_ver"
            .Width = 180
            .Height = 50
            .Location = New Point(btnMigrateALMY.Location.X, btnMigrateALMY.Location.Y + btnMigrateALMY.Height + 10)
        End With
        AddHandler btnResetDBVer.Click, AddressOf btnResetDBVer_Click

        Dim btnResetDB As New Button
        With btnResetDB
            .Text = "Erase localDB/AL"
            .Width = 180
            .Height = 50
            .Location = New Point(btnResetDBVer.Location.X, btnResetDBVer.Location.Y + btnResetDBVer.Height + 10)
        End With
        AddHandler btnResetDB.Click, AddressOf btnResetDB_Click

        ' The buttons are added in creation order, matching their top-to-bottom positions.
        Me.container.Panel2.Controls.Add(btnMigrate)
        Me.container.Panel2.Controls.Add(btnMigrateBELVAREN)
        Me.container.Panel2.Controls.Add(btnMigrateALAL)
        Me.container.Panel2.Controls.Add(btnMigrateCSMY)
        Me.container.Panel2.Controls.Add(btnMigrateALMY)
        Me.container.Panel2.Controls.Add(btnResetDBVer)
        Me.container.Panel2.Controls.Add(btnResetDB)

    End Sub


    Private Sub chkAttachPaid_CheckedChanged(sender As Object, e As EventArgs)
        ' sender is typed Object, so Checked is resolved late-bound at run time. This needs Option
        ' Strict Off, and the handler must only be attached to a control that has a Checked
        ' property.
        WELSALIXAdmin3x.varAttachPaid = sender.Checked
    End Sub

    Private Sub btnPosCompulsory_Click(sender As Object, e As EventArgs)
        frmPosCompulsory.ShowDialog()
    End Sub
End Class
