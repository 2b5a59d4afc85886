Imports System.Reflection

Partial Public Class clsAdmin3x

    ''' <summary>
    ''' The product edition a terminal runs as.
    ''' </summary>
    Public Enum welsalixModule
        POS_3x
        ADMIN_3x
        MODULE_POS
        MODULE_SALONGIRL
        BMOPOS
        BMOHRM
        BMOIMS_BreathAnalyzer
        BMOIMS_Stadium
        CTI_MODULE
        eKiosk
        eMOD_POS
        eWELSALIX_POS
        F1Sport
        Kios
        Kiosk
        Kitchen
        Pedicure
        POS_clinic
        pos_for_mix_and_match
        servePRO
        table_order
        academy
        WELSALIX_Clinic
        WELSALIX_Query
        WELSALIX_Queue
        WELSALIXBuds
        welsalixFormLogin4x
        welsalixModulePOS3x
        Kiosk_Ordering
    End Enum

    ''' <summary>
    ''' The receipt grids whose column layout is saved.
    ''' </summary>
    Public Enum gridType
        receiptList
        receiptDtl
    End Enum

    Public varBMOModule As bmoModule
    Public varAttnClockAllowBizcloudAppAuth As Boolean
    Public varCashBMOPushNotification As Boolean

    ''' <summary>
    ''' The setting names that saveSetting_Adhoc writes under a name other than the field's own.
    ''' Every other name is the field's name.
    ''' </summary>
    Private Shared ReadOnly settingNameField As New Dictionary(Of String, String) From {
        {"company id", "varCompanyID"}, {"sn", "varSN"}, {"admin id", "varAdminID"}, {"password id", "varPasswordID"},
        {"branch id", "varBranchID"}, {"company code", "varCompanyCode"}, {"receipt copy", "varReceiptCopy"},
        {"itemCopy", "varItemCopy"}, {"dual screen", "varDualScreen"}, {"footer", "varReceiptFooter"},
        {"enable stand display", "varEnableStandDisplay"}, {"stand display comm", "varCommPort"},
        {"stand display baud", "varBaudRate"}, {"charperline", "varCharPerLine"},
        {"enable stand display2", "varEnableStandDisplay2"}, {"stand display comm2", "varCommPort2"},
        {"stand display baud2", "varBaudRate2"}, {"charperline2", "varCharPerLine2"},
        {"VocoText username", "varVTusername"}, {"VocoText password", "varVTpassword"}, {"VocoText dest", "varVTdest"},
        {"printreceipttype", "varPrintReceiptType"}, {"receipt barcode", "varEnableReceiptBarcode"}, {"Prefix", "varPrefix"},
        {"apikey", "varAPIKey"}, {"displayline1", "varDisplayLine1"}, {"displayline2", "varDisplayLine2"},
        {"printItemSeparately", "varPrintItemSeparately"}, {"screenImage", "varScreenImage"}, {"kioskmode", "varKioskMode"},
        {"btnCash", "varButtonCash"}, {"btnOrder", "varButtonOrder"}, {"btnOther", "varButtonOther"},
        {"MustTableNo", "varMustEnterTableNo"}, {"imageSync", "varInventoryImg"}, {"currency", "varCurrency"},
        {"interface", "varInterface"}, {"dual screen layout", "varDualScreenLayout"}}

    ''' <summary>
    ''' The program's own defaults of the settings (its older twin settings class, which holds one for every setting);
    ''' set by the program (and the installer) before it makes its settings object.
    ''' </summary>
    Public Shared settingDefaults As Object

    ''' <summary>Text settings the older twin holds no default for: the theme colours as the setting form's colour reset
    ''' gives them, the receipt header's second row at the first row's default size.</summary>
    Private Shared ReadOnly moreDefaults As New Dictionary(Of String, String) From {
        {"varThemeBackColor", "55,97,128"}, {"varThemeItemPanelBackColor", "55,97,128"}, {"varThemeForeColor", "255,255,255"},
        {"varHeaderSecondRowFontSize", "10"}}

    Private Shared Function defaultText(ByVal fieldname As String) As String
        If moreDefaults.ContainsKey(fieldname) Then Return moreDefaults(fieldname)
        If settingDefaults Is Nothing Then Return ""
        Dim d As FieldInfo = settingDefaults.GetType.GetField(fieldname)
        If d Is Nothing OrElse d.FieldType IsNot GetType(String) Then Return ""
        Return CStr(d.GetValue(settingDefaults) & "")
    End Function

    ''' <summary>
    ''' The file locations are kept; the general settings are loaded from their file when it exists.
    ''' </summary>
    Public Sub New(ByVal branchExpiryFile As String, ByVal settingLoc_str As String, ByVal generalSettingFile As String, _
                   ByVal lastSyncFile As String, ByVal databaseVersion As String)
        branchExpiryDateFile = branchExpiryFile
        SettingLoc = settingLoc_str
        generalSettingFileloc = generalSettingFile
        generalLastSyncFile = lastSyncFile
        varDatabaseVersion = databaseVersion
        ' Settings start at the program's defaults (text else empty, untyped switches else off), so that every setting can
        ' be written by saveSetting_Adhoc before it was ever set.
        For Each fi As FieldInfo In Me.GetType.GetFields(BindingFlags.Instance Or BindingFlags.Public)
            Dim d As FieldInfo = If(settingDefaults Is Nothing, Nothing, settingDefaults.GetType.GetField(fi.Name))
            If fi.FieldType Is GetType(String) Then
                If fi.GetValue(Me) Is Nothing Then fi.SetValue(Me, defaultText(fi.Name))
            ElseIf d IsNot Nothing AndAlso d.FieldType Is fi.FieldType Then
                fi.SetValue(Me, d.GetValue(settingDefaults))
            ElseIf fi.FieldType Is GetType(Date) Then
                ' The reports' meal times, which the older twin holds no default for: today, a date their pickers take.
                fi.SetValue(Me, Today)
            ElseIf fi.FieldType Is GetType(Object) AndAlso fi.GetValue(Me) Is Nothing Then
                fi.SetValue(Me, False)
            End If
        Next
        If IO.File.Exists(generalSettingFileloc) Then
            Dim oTripleDes As New WelsalixTripleDes
            loaddicWELSALIXSetting(oTripleDes.ReadFile(generalSettingFileloc, ""))
        End If
    End Sub

    ''' <summary>
    ''' Applies the decrypted general-setting text ("name=value" pairs joined by ":-S", as
    ''' saveSetting_Adhoc writes it) to the setting fields. Unknown names are ignored, and a value
    ''' that does not fit its field's type leaves the field as it was.
    ''' </summary>
    Public Function loaddicWELSALIXSetting(ByVal settingvalue As String) As Boolean
        Dim insTrans() As String = Split(settingvalue, ":-S")
        Dim str As String
        Dim ary() As String
        For Each str In insTrans
            ' Only the first "=" splits, so a value may itself contain "=".
            ary = Split(str, "=", 2)
            If ary.Length < 2 Then Continue For
            Dim settingname As String = ary(0).Trim
            If settingNameField.ContainsKey(settingname) Then settingname = settingNameField(settingname)
            setSettingField(settingname, ary(1).Trim)
            ' As the local settings do: the idle logout count follows its setting as soon as it is read.
            If settingname = "varLogoutTimer" Then resetLogoutTimer(varLogoutTimer)
        Next
        Return True
    End Function

    ''' <summary>
    ''' The older name of loaddicWELSALIXSetting.
    ''' </summary>
    Public Function loaddicBMOSetting(ByVal settingvalue As String) As Boolean
        Return loaddicWELSALIXSetting(settingvalue)
    End Function

    Private Sub setSettingField(ByVal fieldname As String, ByVal value As String)
        Dim fi As FieldInfo = Me.GetType.GetField(fieldname, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase)
        If fi Is Nothing Then Exit Sub
        Dim t As Type = fi.FieldType
        Try
            If t Is GetType(String) OrElse t Is GetType(Object) Then
                fi.SetValue(Me, value)
            ElseIf t.IsEnum Then
                fi.SetValue(Me, [Enum].Parse(t, value, True))
            ElseIf t Is GetType(Boolean) Then
                fi.SetValue(Me, CBool(value))
            ElseIf t Is GetType(Date) Then
                ' A date never set (written as 0001-01-01) keeps its default.
                If CDate(value) <> Date.MinValue Then fi.SetValue(Me, CDate(value))
            ElseIf t Is GetType(Integer) Then
                fi.SetValue(Me, CInt(Val(value)))
            ElseIf t Is GetType(Double) Then
                fi.SetValue(Me, Val(value))
            ElseIf t Is GetType(Decimal) Then
                fi.SetValue(Me, CDec(Val(value)))
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
