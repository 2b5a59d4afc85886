' Keeps a set of column-choice checkboxes in step with shared WELSALIXAdmin3x export flags and
' saves those flags, then either prints a contact list shaped by the ticks or writes a
' fixed-layout customer spreadsheet. The Load handler copies the stored flags into the boxes. Each
' CheckedChanged handler copies its box back into one flag and saves, unless a load or a bulk
' action is under way. The two Boolean fields gate those saves, so a bulk button raises one of
' them, changes many boxes and then saves once. Printing passes the current ticks by position to
' the report builder and shows the result in the preview window, while the spreadsheet export
' reads contactDT row by row and ignores the ticks.
Imports ixlavel.WelsalixOnline

''' <summary>
''' Settings window that chooses which customer fields go into the printed contact list. Every tick
''' is copied into the matching WELSALIXAdmin3x variable and saved at once, so the choice carries
''' over to the next time the window opens. The window also holds the spreadsheet export for the
''' accounting package.
''' </summary>
Public Class frmContactPrinter3x

    ''' <summary>
    ''' Rows to print or export. Nothing in this class fills it, so whoever opens the window must
    ''' assign it before btnPrint or btnExportSQLAcc is used; if it is Nothing, reading its Rows
    ''' throws.
    ''' </summary>
    Public contactDT As DataTable
    ''' <summary>
    ''' True while a bulk button ticks or clears many boxes. The CheckedChanged handlers still
    ''' update their flag but skip the save, so the bulk action ends with one save call instead of
    ''' one per box.
    ''' </summary>
    Dim isSaveAllinATime As Boolean = False
    ''' <summary>
    ''' True only while the Load handler pushes stored flags into the boxes, so the CheckedChanged
    ''' events this raises neither save nor show the redeem notice.
    ''' </summary>
    Dim isLoadSetting As Boolean = False
    ''' <summary>
    ''' Progress window, used only by the spreadsheet export.
    ''' </summary>
    Dim ld As New clsLoading()

    ''' <summary>
    ''' Builds the report text from contactDT and the current ticks, then gives that text and the
    ''' printer's document to the preview window and shows it modally.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Dim dataToPrint As String
        ' The printer object is built with the job sheet printer setting, and the preview window
        ' is given that same setting below, so both work from one printer configuration.
        Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varJobSheetPrinterSetting)
        ' The checkbox states are passed by position, in an order that differs from the order used
        ' in Load. When a field is added or moved, its box must go into the slot the report
        ' builder expects, or a tick will switch on a different column.
        dataToPrint = reportprinter_dll.prepareContactListReport(ixlavel.clsReportPrinter.rptType_selection.prt_contact_list, contactDT, chkName.Checked, chkIC.Checked, chkAddress.Checked, chkPostcode.Checked, chkCity.Checked, chkState.Checked, chkEmail.Checked, chkMobile.Checked, chkPhone2.Checked, chkPhone3.Checked, chkFax.Checked, chkRemark.Checked, chkJobPosition.Checked, chkJobField.Checked, chkJobCompany.Checked, chkCustomMemNo.Checked, chkDOB.Checked, chkAge.Checked, chkGender.Checked, chkInsertedOn.Checked, chkAlternateEmail.Checked, chkLedgerAcc.Checked, chkPIC.Checked, chkSalutation.Checked, chkCountry.Checked, chkWebAdd.Checked, chkPos.Checked, chkTerm.Checked, chkStatus.Checked, chkContactGroup.Checked, chkMemberCat.Checked, chkMemberNo.Checked, chkMemberJoinDate.Checked, chkMemberStatus.Checked, chkEmpUserCode.Checked, chkCustType.Checked, chkPrepaid.Checked, chkRedeem.Checked, chkNationality.Checked, chkRace.Checked, chkCreditBalResetFre.Checked, chkCreditBalResetVal.Checked, chkMembershipFrom.Checked, chkMembershipTo.Checked, chkGST.Checked, chkBranch.Checked, chkUpline.Checked, chkReferrer.Checked, chkRecommender.Checked, chkSponsor.Checked, chkIbo.Checked)
        ' The printer object holds its own reference to the report text, which the preview reads
        ' back from it below.
        rptPrinter.g_dataToPrint = dataToPrint

        '======================================================

        frmReportPreview.printerSetting = WELSALIXAdmin3x.varJobSheetPrinterSetting
        frmReportPreview.g_dataToPrint = dataToPrint
        ' This second assignment takes the value back from rptPrinter, which was given dataToPrint
        ' a few lines above.
        frmReportPreview.g_dataToPrint = rptPrinter.g_dataToPrint
        ' The right_align_csv setting comes from the printer object, so the preview uses whatever
        ' alignment rptPrinter holds after it is built.
        frmReportPreview.right_align_csv = rptPrinter.right_align_csv

        ' The preview control receives the printer's document before print_preview runs and before
        ' the modal dialog opens, so the dialog shows the pages this printer object lays out.
        frmReportPreview.prtPreview.Document = rptPrinter.printDoc
        rptPrinter.print_preview()

        frmReportPreview.ShowDialog()


    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies each stored flag into its box while isLoadSetting is raised. Setting Checked to a new
    ''' value raises CheckedChanged, and that handler writes the same value back to the flag without
    ''' saving.
    ''' </summary>
    Private Sub frmContactPrinter3x_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Window stacking follows the shared varTopMost flag.
        TopMost = WELSALIXAdmin3x.varTopMost
        isLoadSetting = True

        chkName.Checked = WELSALIXAdmin3x.varExportContName
        chkPIC.Checked = WELSALIXAdmin3x.varExportContPIC
        chkIC.Checked = WELSALIXAdmin3x.varExportContNRIC
        chkAddress.Checked = WELSALIXAdmin3x.varExportContAddress
        chkPostcode.Checked = WELSALIXAdmin3x.varExportContPostCode
        chkCity.Checked = WELSALIXAdmin3x.varExportContCity
        chkState.Checked = WELSALIXAdmin3x.varExportContState
        chkEmail.Checked = WELSALIXAdmin3x.varExportContEmail
        chkMobile.Checked = WELSALIXAdmin3x.varExportContMobile
        chkPhone2.Checked = WELSALIXAdmin3x.varExportContPhone
        chkPhone3.Checked = WELSALIXAdmin3x.varExportContHome
        chkFax.Checked = WELSALIXAdmin3x.varExportContFax
        chkRemark.Checked = WELSALIXAdmin3x.varExportContRemark
        chkCustomMemNo.Checked = WELSALIXAdmin3x.varExportContCustomMemberNo
        chkDOB.Checked = WELSALIXAdmin3x.varExportContDOB
        chkAlternateEmail.Checked = WELSALIXAdmin3x.varExportContAltEmail
        chkAge.Checked = WELSALIXAdmin3x.varExportContAge
        chkGender.Checked = WELSALIXAdmin3x.varExportContGender
        chkJobPosition.Checked = WELSALIXAdmin3x.varExportContJobPosition
        chkJobField.Checked = WELSALIXAdmin3x.varExportContJobField
        chkJobCompany.Checked = WELSALIXAdmin3x.varExportContJobCompany
        chkInsertedOn.Checked = WELSALIXAdmin3x.varExportContInsertedOn

        chkPrepaid.Checked = WELSALIXAdmin3x.varExportContPrepaid
        chkRedeem.Checked = WELSALIXAdmin3x.varExportContRedeem

        chkLedgerAcc.Checked = WELSALIXAdmin3x.varExportContLedgerAcc
        chkSalutation.Checked = WELSALIXAdmin3x.varExportContSalutaion
        chkCountry.Checked = WELSALIXAdmin3x.varExportContCountry
        chkWebAdd.Checked = WELSALIXAdmin3x.varExportContWebAdd
        chkPos.Checked = WELSALIXAdmin3x.varExportContPos
        chkTerm.Checked = WELSALIXAdmin3x.varExportContTerm
        chkStatus.Checked = WELSALIXAdmin3x.varExportContStatus
        chkContactGroup.Checked = WELSALIXAdmin3x.varExportContContactGroup
        chkMemberCat.Checked = WELSALIXAdmin3x.varExportContMemberCat
        chkMemberNo.Checked = WELSALIXAdmin3x.varExportContMemberNo
        chkMemberJoinDate.Checked = WELSALIXAdmin3x.varExportContMemberJoinDate
        chkMemberStatus.Checked = WELSALIXAdmin3x.varExportContMemberStatus
        chkEmpUserCode.Checked = WELSALIXAdmin3x.varExportContEmployeeUsercode
        chkCustType.Checked = WELSALIXAdmin3x.varExportContCustType
        chkNationality.Checked = WELSALIXAdmin3x.varExportContNationality
        chkRace.Checked = WELSALIXAdmin3x.varExportContRace
        chkCreditBalResetFre.Checked = WELSALIXAdmin3x.varExportContCreditBalResetFre
        chkCreditBalResetVal.Checked = WELSALIXAdmin3x.varExportContCreditBalResetVal
        chkMembershipFrom.Checked = WELSALIXAdmin3x.varExportContMembershipFrom
        chkMembershipTo.Checked = WELSALIXAdmin3x.varExportContMembershipTo
        chkGST.Checked = WELSALIXAdmin3x.varExportContGSTNo
        chkBranch.Checked = WELSALIXAdmin3x.varExportContBranch
        chkUpline.Checked = WELSALIXAdmin3x.varExportContUpline
        chkReferrer.Checked = WELSALIXAdmin3x.varExportContReferrer
        chkRecommender.Checked = WELSALIXAdmin3x.varExportContRecommender
        chkSponsor.Checked = WELSALIXAdmin3x.varExportContSponsor
        chkIbo.Checked = WELSALIXAdmin3x.varExportContIbo

        ' The spreadsheet button is hidden unless getModule reports 1 for "post_sql_accounting".
        ' The click handler checks the module again, so hiding the button is not the only gate.
        If SN3x.getModule("post_sql_accounting") <> 1 Then
            btnExportSQLAcc.Visible = False
        End If


        ' Cleared after the last box is set, so from here on each change to a box saves at once.
        isLoadSetting = False
    End Sub

    ''' <summary>
    ''' Ticks each checkbox held directly in Me.Controls. A box placed inside a panel or group box
    ''' belongs to that container's Controls and is not reached by this loop. While isSaveAllinATime
    ''' is raised, each box only updates its flag. Ticking chkRedeem here still shows its reopen
    ''' notice, because that notice tests isLoadSetting only.
    ''' </summary>
    Private Sub btnCheckedAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckedAll.Click
        isSaveAllinATime = True
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is CheckBox Then
                DirectCast(ctrl, CheckBox).Checked = True
            End If
        Next

        ' One save for the whole batch, made after the handlers have updated every flag they were
        ' raised for.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        isSaveAllinATime = False
    End Sub

    ''' <summary>
    ''' Same pattern as btnCheckedAll, but with False. Clearing chkRedeem shows no notice, because
    ''' the notice appears only when the box becomes ticked.
    ''' </summary>
    Private Sub btnUncheckedAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUncheckedAll.Click
        isSaveAllinATime = True
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is CheckBox Then
                DirectCast(ctrl, CheckBox).Checked = False
            End If
        Next

        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        isSaveAllinATime = False
    End Sub

    ''' <summary>
    ''' Clears the boxes and then ticks a fixed set. Age, InsertedOn, AlternateEmail, Prepaid and
    ''' Redeem are not in that set, so the ones the loop reached stay cleared. All flags are stored
    ''' by the single save at the end.
    ''' </summary>
    Private Sub btnExportForImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportForImport.Click
        isSaveAllinATime = True
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is CheckBox Then
                DirectCast(ctrl, CheckBox).Checked = False
            End If
        Next

        ' Each assignment raises CheckedChanged only when it changes the box. The boxes cleared by
        ' the loop therefore each write True into their flag, which the save below then stores.
        chkLedgerAcc.Checked = True
        chkName.Checked = True
        chkSalutation.Checked = True
        chkPIC.Checked = True
        chkCustomMemNo.Checked = True
        chkDOB.Checked = True
        chkIC.Checked = True
        chkGender.Checked = True
        chkEmail.Checked = True
        chkAddress.Checked = True
        chkCity.Checked = True
        chkState.Checked = True
        chkPostcode.Checked = True
        chkCountry.Checked = True
        chkMobile.Checked = True
        chkPhone2.Checked = True
        chkPhone3.Checked = True
        chkFax.Checked = True
        chkWebAdd.Checked = True
        chkPos.Checked = True
        chkTerm.Checked = True
        chkStatus.Checked = True
        chkMemberCat.Checked = True
        chkMemberNo.Checked = True
        chkMemberJoinDate.Checked = True
        chkMemberStatus.Checked = True
        chkRemark.Checked = True
        chkEmpUserCode.Checked = True
        chkCustType.Checked = True
        chkContactGroup.Checked = True
        chkJobCompany.Checked = True
        chkJobField.Checked = True
        chkJobPosition.Checked = True
        chkNationality.Checked = True
        chkRace.Checked = True
        chkCreditBalResetFre.Checked = True
        chkCreditBalResetVal.Checked = True
        chkGST.Checked = True
        chkBranch.Checked = True
        chkMembershipFrom.Checked = True
        chkMembershipTo.Checked = True
        chkUpline.Checked = True
        chkReferrer.Checked = True
        chkRecommender.Checked = True
        chkSponsor.Checked = True
        chkIbo.Checked = True


        ' Saves once after both the clear pass and the tick pass, so the stored flags never hold
        ' the all-cleared intermediate state.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        isSaveAllinATime = False
    End Sub

    ''' <summary>
    ''' Pattern shared by the per-box handlers below. Checked is copied into the matching flag
    ''' first, and the save runs only when neither a load nor a bulk action is running. The flag is
    ''' written even when the save is skipped, so the single save at the end of a bulk action still
    ''' sees the new value.
    ''' </summary>
    Private Sub chkIC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIC.CheckedChanged
        WELSALIXAdmin3x.varExportContNRIC = chkIC.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkAddress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddress.CheckedChanged
        WELSALIXAdmin3x.varExportContAddress = chkAddress.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkPostcode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPostcode.CheckedChanged
        WELSALIXAdmin3x.varExportContPostCode = chkPostcode.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Only chkRedeem shows a notice. The notice appears when the box becomes ticked outside Load
    ''' and asks for the window to be reopened; it is modal and comes before the save. It also
    ''' appears during Check All, since isSaveAllinATime is not tested here.
    ''' </summary>
    Private Sub chkRedeem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRedeem.CheckedChanged
        WELSALIXAdmin3x.varExportContRedeem = chkRedeem.Checked
        ' Tests the flag just written, so the notice shows only on a change to ticked; clearing
        ' the box saves without a message.
        If Not isLoadSetting And WELSALIXAdmin3x.varExportContRedeem = True Then
            clsTopMostMessageBox.Show("", "Please reopen this page to reload redeem point.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End If
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkState_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkState.CheckedChanged
        WELSALIXAdmin3x.varExportContState = chkState.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkEmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmail.CheckedChanged
        WELSALIXAdmin3x.varExportContEmail = chkEmail.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkMobile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMobile.CheckedChanged
        WELSALIXAdmin3x.varExportContMobile = chkMobile.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkCity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCity.CheckedChanged
        WELSALIXAdmin3x.varExportContCity = chkCity.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' chkPhone3 feeds varExportContHome. Load reads the same flag back into this box, so both
    ''' sides of the pairing must change together.
    ''' </summary>
    Private Sub chkPhone3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPhone3.CheckedChanged
        WELSALIXAdmin3x.varExportContHome = chkPhone3.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkFax_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFax.CheckedChanged
        WELSALIXAdmin3x.varExportContFax = chkFax.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkRemark_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemark.CheckedChanged
        WELSALIXAdmin3x.varExportContRemark = chkRemark.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' chkPhone2 is stored in varExportContPhone, the same pairing that Load uses.
    ''' </summary>
    Private Sub chkPhone2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPhone2.CheckedChanged
        WELSALIXAdmin3x.varExportContPhone = chkPhone2.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkJobField_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJobField.CheckedChanged
        WELSALIXAdmin3x.varExportContJobField = chkJobField.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkJobCompany_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJobCompany.CheckedChanged
        WELSALIXAdmin3x.varExportContJobCompany = chkJobCompany.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkJobPosition_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJobPosition.CheckedChanged
        WELSALIXAdmin3x.varExportContJobPosition = chkJobPosition.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Maps to varExportContCustomMemberNo, which is separate from the varExportContMemberNo flag
    ''' behind chkMemberNo.
    ''' </summary>
    Private Sub chkCustomMemNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustomMemNo.CheckedChanged
        WELSALIXAdmin3x.varExportContCustomMemberNo = chkCustomMemNo.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkAge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAge.CheckedChanged
        WELSALIXAdmin3x.varExportContAge = chkAge.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkGender_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGender.CheckedChanged
        WELSALIXAdmin3x.varExportContGender = chkGender.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkInsertedOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInsertedOn.CheckedChanged
        WELSALIXAdmin3x.varExportContInsertedOn = chkInsertedOn.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkDOB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDOB.CheckedChanged
        WELSALIXAdmin3x.varExportContDOB = chkDOB.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Stored as varExportContAltEmail. The import-layout button leaves this box cleared.
    ''' </summary>
    Private Sub chkAlternateEmail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAlternateEmail.CheckedChanged
        WELSALIXAdmin3x.varExportContAltEmail = chkAlternateEmail.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkPIC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPIC.CheckedChanged
        WELSALIXAdmin3x.varExportContPIC = chkPIC.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkLedgerAcc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLedgerAcc.CheckedChanged
        WELSALIXAdmin3x.varExportContLedgerAcc = chkLedgerAcc.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' The flag keeps the spelling varExportContSalutaion, matching Load. Renaming one side without
    ''' the other would break the round trip between box and stored setting.
    ''' </summary>
    Private Sub chkSalutation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSalutation.CheckedChanged
        WELSALIXAdmin3x.varExportContSalutaion = chkSalutation.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkCountry_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCountry.CheckedChanged
        WELSALIXAdmin3x.varExportContCountry = chkCountry.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkWebAdd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWebAdd.CheckedChanged
        WELSALIXAdmin3x.varExportContWebAdd = chkWebAdd.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkPos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPos.CheckedChanged
        WELSALIXAdmin3x.varExportContPos = chkPos.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkTerm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTerm.CheckedChanged
        WELSALIXAdmin3x.varExportContTerm = chkTerm.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkStatus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStatus.CheckedChanged
        WELSALIXAdmin3x.varExportContStatus = chkStatus.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkMemberCat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMemberCat.CheckedChanged
        WELSALIXAdmin3x.varExportContMemberCat = chkMemberCat.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkMemberNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMemberNo.CheckedChanged
        WELSALIXAdmin3x.varExportContMemberNo = chkMemberNo.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkMemberJoinDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMemberJoinDate.CheckedChanged
        WELSALIXAdmin3x.varExportContMemberJoinDate = chkMemberJoinDate.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkMemberStatus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMemberStatus.CheckedChanged
        WELSALIXAdmin3x.varExportContMemberStatus = chkMemberStatus.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' chkEmpUserCode maps to varExportContEmployeeUsercode.
    ''' </summary>
    Private Sub chkEmpUserCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmpUserCode.CheckedChanged
        WELSALIXAdmin3x.varExportContEmployeeUsercode = chkEmpUserCode.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkCustType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCustType.CheckedChanged
        WELSALIXAdmin3x.varExportContCustType = chkCustType.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkContactGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkContactGroup.CheckedChanged
        WELSALIXAdmin3x.varExportContContactGroup = chkContactGroup.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Unlike chkRedeem, this box shows no notice. It is one of the boxes the import-layout button
    ''' leaves cleared.
    ''' </summary>
    Private Sub chkPrepaid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrepaid.CheckedChanged
        WELSALIXAdmin3x.varExportContPrepaid = chkPrepaid.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkName.CheckedChanged
        WELSALIXAdmin3x.varExportContName = chkName.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Writes one spreadsheet row per contactDT row in a fixed 28-column layout, whatever the ticks
    ''' are, then opens the file.
    ''' </summary>
    Private Sub btnExportSQLAcc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportSQLAcc.Click

        ' checkModule runs again even though Load may already have hidden the button. When it
        ' returns False, the handler ends without showing a message of its own.
        If Not SN3x.checkModule("post_sql_accounting", False) Then
            Exit Sub
        End If


        ' With no rows nothing happens, and no folder dialog is shown.
        If contactDT.Rows.Count > 0 Then

            If folderDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim fpath As String = folderDlg.SelectedPath
                ' The name is the chosen folder, then "\AR_CUSTOMER.", then a 14-digit
                ' yyyyMMddHHmmss stamp, then ".xls". Exports in different seconds get different
                ' names, and two exports to the same folder within one second share a name.
                Dim fname As String = fpath + "\AR_CUSTOMER." + DateTime.Now.ToString("yyyyMMddHHmmss") + ".xls"


                ' The column order here is the contract for arrPut below. Values are added by
                ' position, so a column inserted here needs a value inserted at the same index in
                ' arrPut.
                Dim exportDT As New DataTable
                exportDT.Columns.Add("CODE")
                exportDT.Columns.Add("CONTROLACCOUNT")
                exportDT.Columns.Add("COMPANYNAME")
                exportDT.Columns.Add("COMPANYNAME2")
                exportDT.Columns.Add("COMPANYCATEGORY")
                exportDT.Columns.Add("AREA")
                exportDT.Columns.Add("AGENT")
                exportDT.Columns.Add("BIZNATURE")
                exportDT.Columns.Add("CREDITTERM")
                exportDT.Columns.Add("CREDITLIMIT")
                exportDT.Columns.Add("OVERDUELIMIT")
                exportDT.Columns.Add("STATEMENTTYPE")
                exportDT.Columns.Add("CURRENCYCODE")
                exportDT.Columns.Add("OUTSTANDING")
                exportDT.Columns.Add("ALLOWEXCEEDCREDITLIMIT")
                exportDT.Columns.Add("ADDPDCTOCRLIMIT")
                exportDT.Columns.Add("AGINGON")
                exportDT.Columns.Add("PRICETAG")
                exportDT.Columns.Add("CREATIONDATE")
                exportDT.Columns.Add("TAX")
                exportDT.Columns.Add("TAXEXEMPTNO")
                exportDT.Columns.Add("TAXEXPDATE")
                exportDT.Columns.Add("REGISTERNO")
                exportDT.Columns.Add("GSTNO")
                exportDT.Columns.Add("ATTACHMENTS")
                exportDT.Columns.Add("REMARK")
                exportDT.Columns.Add("NOTE")
                exportDT.Columns.Add("STATUS")


                ' The progress window opens before the loop and is stopped through its running
                ' flag once all rows are added.
                ld.Showloading()
                Dim idx As Integer = 0
                For Each dr As DataRow In contactDT.Rows
                    ld.display = "Processing selected customer " & (idx + 1) & " of " & contactDT.Rows.Count
                    ' Percentage of rows done, rounded down. With 3 rows the bar reads 33, 66 and
                    ' then 100. The last row is also set to 100 explicitly.
                    Dim progVal As Integer = Math.Floor((idx + 1) * 100 / contactDT.Rows.Count)
                    If contactDT.Rows.Count = (idx + 1) Then
                        progVal = 100
                    End If
                    ld.ValueProgBetween1to100 = progVal
                    Dim isValid As Boolean = False

                    'code
                    'controlaccount
                    'companyname
                    'companyname2
                    'companycategory
                    'area
                    'agent
                    'biznature
                    'creditterm

                    'creditlimit
                    'overduelimit
                    'statementtype
                    'currencycode
                    'outstanding
                    'allowexceedcreditlimit
                    'addpdctocrlimit
                    'agingon

                    'pricetag
                    'creationdate
                    'tax
                    'taxexemptno
                    'taxexpdate
                    'registerno
                    'gstno
                    'attachments

                    'remark
                    'note
                    'status

                    Dim arrPut() As String = {dr.Item("glacc").ToString(), "",
                                              dr.Item("comname").ToString(), "", "", "", "", "",
                                              dr.Item("verbal").ToString(), dr.Item("credit_limit").ToString(), "", "", "", "",
                                              "", "", "", "",
                                              "", "", "", "",
                                              dr.Item("customerbrn").ToString(), dr.Item("gstno").ToString(), "", "", "", ""}

                    ' arrPut holds 28 values, one for each column: glacc goes to CODE, comname to
                    ' COMPANYNAME, verbal to CREDITTERM, credit_limit to CREDITLIMIT, customerbrn
                    ' to REGISTERNO and gstno to GSTNO, with empty strings in the other columns.
                    ' Rows.Add places the values by position. If contactDT lacks one of the named
                    ' columns, dr.Item throws before this point.
                    exportDT.Rows.Add(arrPut)
                    idx += 1
                Next
                ' Progress ends before the modal export dialog opens, so the two windows are not
                ' shown together.
                ld.running = False

                ' The table and the target path go to frmExportXLS before its modal dialog opens.
                ' The completion notice and Process.Start run only after that dialog closes.
                ' Process.Start on a file path opens the file with the program associated with
                ' .xls, and it throws if no file exists at that path.
                frmExportXLS.externalDataDT = exportDT
                frmExportXLS.fname = fname
                frmExportXLS.ShowDialog()
                clsTopMostMessageBox.Show("", "Operation Completed.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Process.Start(fname)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The reset value and the reset frequency (handler further below) use two separate flags. The
    ''' import-layout button ticks both.
    ''' </summary>
    Private Sub chkCreditBalResetVal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreditBalResetVal.CheckedChanged
        WELSALIXAdmin3x.varExportContCreditBalResetVal = chkCreditBalResetVal.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkRace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRace.CheckedChanged
        WELSALIXAdmin3x.varExportContRace = chkRace.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Nationality and Race are each kept in their own flag and are both part of the import layout.
    ''' </summary>
    Private Sub chkNationality_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNationality.CheckedChanged
        WELSALIXAdmin3x.varExportContNationality = chkNationality.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Pairs with chkCreditBalResetVal above. Each saves only its own flag change.
    ''' </summary>
    Private Sub chkCreditBalResetFre_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreditBalResetFre.CheckedChanged
        WELSALIXAdmin3x.varExportContCreditBalResetFre = chkCreditBalResetFre.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkMembershipTo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMembershipTo.CheckedChanged
        WELSALIXAdmin3x.varExportContMembershipTo = chkMembershipTo.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkMembershipFrom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMembershipFrom.CheckedChanged
        WELSALIXAdmin3x.varExportContMembershipFrom = chkMembershipFrom.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkBranch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBranch.CheckedChanged
        WELSALIXAdmin3x.varExportContBranch = chkBranch.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' chkGST is stored as varExportContGSTNo. It is unrelated to the gstno column the spreadsheet
    ''' export reads straight from contactDT.
    ''' </summary>
    Private Sub chkGST_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGST.CheckedChanged
        WELSALIXAdmin3x.varExportContGSTNo = chkGST.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkRecommender_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRecommender.CheckedChanged
        WELSALIXAdmin3x.varExportContRecommender = chkRecommender.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkReferrer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReferrer.CheckedChanged
        WELSALIXAdmin3x.varExportContReferrer = chkReferrer.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Upline, Referrer, Recommender and Sponsor each have their own flag, and the import layout
    ''' ticks all four.
    ''' </summary>
    Private Sub chkUpline_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUpline.CheckedChanged
        WELSALIXAdmin3x.varExportContUpline = chkUpline.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    Private Sub chkSponsor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSponsor.CheckedChanged
        WELSALIXAdmin3x.varExportContSponsor = chkSponsor.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the other boxes. Load sets this box last and the import-layout button ticks
    ''' it last, so adding a field means adding its line in Load, in that button, in the print call
    ''' and as a handler here.
    ''' </summary>
    Private Sub chkIbo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIbo.CheckedChanged
        WELSALIXAdmin3x.varExportContIbo = chkIbo.Checked
        If Not isSaveAllinATime And Not isLoadSetting Then
            WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        End If
    End Sub
End Class
