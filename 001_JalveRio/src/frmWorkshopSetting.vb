' Moves settings between the shared WELSALIXAdmin3x fields and the form's controls. The load
' routines copy fields into controls, the Set routines copy controls back, and the save button
' runs every setter before persisting and closing. updateGroupPermission writes group permissions
' to the grouppermission_function table: it first asks checkPermissionExisted whether a row
' exists, then inserts or updates that row. Each database helper takes a command from getCmd and
' opens and closes its connection itself.
Imports System.Data.SqlClient
Partial Public Class frmWorkshopSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each Set* call copies control values into the shared WELSALIXAdmin3x fields, and
    ''' saveSetting_Adhoc persists those fields. All setters must run before the save, or the saved
    ''' values would be the old ones.
    ''' </summary>
    Private Sub tsBtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSave.Click
        SetPOSSetting()
        SetAlertSetting()
        SetDiscountPaymentSetting()
        SetReceiptSetting()
        SetPrinterSetting()
        SetRewardsSetting()
        SetCompanyInfo()
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        MsgBox("Setting saved. Please relogin for the setting to take effect.")
        Me.Close()
    End Sub


    ''' <summary>
    ''' Mirror of SetAlertSetting. Both must cover the same fields so that a load followed by a save
    ''' leaves the values unchanged.
    ''' </summary>
    Private Sub loadAlertSetting()
        chkAutoPop.Checked = WELSALIXAdmin3x.varAutoAlertPopLogin
        chkShowTransationForm.Checked = WELSALIXAdmin3x.varShowTransForm
        cboLayoutTheme.Text = WELSALIXAdmin3x.varLayoutTheme
    End Sub
    Private Sub SetAlertSetting()
        WELSALIXAdmin3x.varAutoAlertPopLogin = chkAutoPop.Checked
        WELSALIXAdmin3x.varShowTransForm = chkShowTransationForm.Checked
        WELSALIXAdmin3x.varLayoutTheme = cboLayoutTheme.Text
    End Sub
    ''' <summary>
    ''' A permission of "1" inserts a new row with offline '1', or sets offline to '2' if a row
    ''' already exists. A permission of "0" sets offline to '3'. Any other value leaves the command
    ''' text empty, so ExecuteNonQuery throws, the catch returns False, and the connection is still
    ''' closed afterwards. An update on a missing row affects zero rows but still returns True.
    ''' </summary>
    Private Function updateGroupPermission(ByVal functionID, ByVal permission, ByVal groupPermissionID) As Boolean
        Dim updatePermission
        Dim sqlCmd As New SqlCommand
        Dim sqlStr As String
        Dim reader As SqlDataReader
        Dim exitstingPermission As Boolean

        ' Runs before this method opens its own connection. An exception from the count query is
        ' not caught here and propagates out of this method.
        exitstingPermission = checkPermissionExisted(functionID, groupPermissionID)
        sqlCmd = getCmd()
        sqlCmd.Connection.Open()
        sqlStr = ""
        If permission = "1" Then
            If exitstingPermission = False Then
                sqlStr = "Insert Into grouppermission_function(companyid, grouppermissionid, functionid, function_allow, offline) Values(@companyid, @grouppermissionid, @functionid, '1', '1');"
            Else
                sqlStr = "Update grouppermission_function set offline = '2' where companyid = @companyid And grouppermissionid = @grouppermissionid And functionid = @functionid;"
            End If
        ElseIf permission = "0" Then
            sqlStr = "Update grouppermission_function set offline = '3' where companyid = @companyid And grouppermissionid = @grouppermissionid And functionid = @functionid;"
        End If
        sqlCmd.CommandText = sqlStr
        sqlCmd.Parameters.Clear()
        sqlCmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIXAdmin3x.getCompanyID()))
        sqlCmd.Parameters.AddWithValue("@grouppermissionid", Convert.ToString(groupPermissionID))
        sqlCmd.Parameters.AddWithValue("@functionid", Convert.ToString(functionID))

        Try
            sqlCmd.ExecuteNonQuery()
            updatePermission = True
        Catch ex As Exception
            updatePermission = False
        End Try
        sqlCmd.Connection.Close()

        Return updatePermission
    End Function
    ''' <summary>
    ''' ExecuteScalar returns the row count, which is converted to a string. Only "0" means absent,
    ''' so a count of 2 duplicate rows still returns True.
    ''' </summary>
    Private Function checkPermissionExisted(ByVal functionID, ByVal groupPermissionID) As Boolean
        Dim sqlCmd As New SqlCommand
        Dim sqlStr As String
        Dim exist As String

        sqlCmd = getCmd()
        sqlCmd.Connection.Open()
        sqlCmd.CommandText = "select count(*) from grouppermission_function where companyid = @companyid and grouppermissionid = @grouppermissionid and functionid = @functionid;"
        sqlCmd.Parameters.Clear()
        sqlCmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIXAdmin3x.getCompanyID()))
        sqlCmd.Parameters.AddWithValue("@grouppermissionid", Convert.ToString(groupPermissionID))
        sqlCmd.Parameters.AddWithValue("@functionid", Convert.ToString(functionID))

        exist = ""
        exist = sqlCmd.ExecuteScalar

        sqlCmd.Connection.Close()

        If exist = "0" Then
            Return False
        End If
        Return True

    End Function
    ''' <summary>
    ''' NumericUpDown throws when a value falls outside its Minimum to Maximum range. Stored values
    ''' must therefore fit each control's range, or loading stops partway through.
    ''' </summary>
    Private Sub loadDiscountPaymentSetting()
        nuDisc5.Value = WELSALIXAdmin3x.varDiscBtn5
        nuDisc10.Value = WELSALIXAdmin3x.varDiscBtn10
        nuDisc20.Value = WELSALIXAdmin3x.varDiscBtn20
        nuDisc25.Value = WELSALIXAdmin3x.varDiscBtn25
        nuDisc50.Value = WELSALIXAdmin3x.varDiscBtn50

        nuD1.Value = WELSALIXAdmin3x.varDollarBtn1
        nuD5.Value = WELSALIXAdmin3x.varDollarBtn5
        nuD10.Value = WELSALIXAdmin3x.varDollarBtn10
        nuD20.Value = WELSALIXAdmin3x.varDollarBtn20
        nuD50.Value = WELSALIXAdmin3x.varDollarBtn50

    End Sub

End Class
