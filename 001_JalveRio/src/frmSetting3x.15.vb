' Copies receipt-header settings from this form's controls into fields of
' modGlobals.WELSALIXAdmin3x, where other code can read them. Each control is located by name with
' Controls.Find, which searches nested containers, so the controls may sit inside panels or tabs
' but their names must match these strings exactly. Each method rewrites its whole group of fields
' on every call, not just the field for the control that changed. After a call, that group matches
' the form. No values are validated or persisted in these methods.
Partial Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments and reads every header checkbox plus the storage text box, so any caller
    ''' refreshes all these fields at once.
    ''' </summary>
    Private Sub chkHeader_CheckChanged()
        ' Find returns an array. Indexing (0) throws when no control has the name, and CType
        ' throws if the control is another type, so renaming a designer control breaks this line
        ' at run time. If several controls share a name, the first one found is used.
        modGlobals.WELSALIXAdmin3x.varHeaderCompanyName = CType(Me.Controls.Find("chkHeaderComname", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderAddress = CType(Me.Controls.Find("chkHeaderAddress", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderPostcode = CType(Me.Controls.Find("chkHeaderPostcode", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderFax = CType(Me.Controls.Find("chkHeaderFax", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderCountry = CType(Me.Controls.Find("chkHeaderCountry", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderTel = CType(Me.Controls.Find("chkHeaderTel", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderEmail = CType(Me.Controls.Find("chkHeaderEmail", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderCity = CType(Me.Controls.Find("chkHeaderCity", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderState = CType(Me.Controls.Find("chkHeaderState", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderRedeemPoint = CType(Me.Controls.Find("chkHeaderRedeemPoint", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderPrepaidCredit = CType(Me.Controls.Find("chkHeaderPrepaidCredit", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varDtlTransRemark = CType(Me.Controls.Find("chkDtlTransRemark", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderPickupDate = CType(Me.Controls.Find("chkHeaderPickup", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderDeliveryDate = CType(Me.Controls.Find("chkHeaderDelivery", True)(0), CheckBox).Checked
        ' CStr turns the Boolean into the text "True" or "False", so this field holds a string
        ' while its neighbours hold Booleans.
        modGlobals.WELSALIXAdmin3x.varHeaderTerminalName = CStr(CType(Me.Controls.Find("chkHeaderTerminalName", True)(0), CheckBox).Checked)
        modGlobals.WELSALIXAdmin3x.varHeaderInsertBy = CType(Me.Controls.Find("chkHeaderInsertBy", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderTableNo = CType(Me.Controls.Find("chkHeaderTableNo", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderLocation = CType(Me.Controls.Find("chkHeaderLocation", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderWarrantyDate = CType(Me.Controls.Find("chkHeaderWarranty", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderTimeIn = CType(Me.Controls.Find("chkHeaderTimeIn", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderStorage = CType(Me.Controls.Find("chkHeaderStorage", True)(0), CheckBox).Checked
        ' The text is stored as typed, even while chkHeaderStorage is unchecked.
        modGlobals.WELSALIXAdmin3x.varHeaderStorageText = CType(Me.Controls.Find("txtHeaderStorage", True)(0), TextBox).Text
        modGlobals.WELSALIXAdmin3x.varHeaderOpenedBy = CType(Me.Controls.Find("chkHeaderOpenedBy", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderPax = CType(Me.Controls.Find("chkHeaderPax", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderTerm = CType(Me.Controls.Find("chkHeaderTerm", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderServiceDate = CType(Me.Controls.Find("chkHeaderService", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varHeaderTimeOut = CType(Me.Controls.Find("chkHeaderTimeOut", True)(0), CheckBox).Checked
    End Sub

    Private Sub chkHeaderCustom_CheckChanged(sender As System.Object, e As System.EventArgs)
        ' The sender and e arguments are ignored. All three flags, six header lines and two font
        ' sizes are reread whichever control raised the event.
        modGlobals.WELSALIXAdmin3x.varUseHeaderCustom = CType(Me.Controls.Find("chkUseHeaderCustom", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varReceiptImageCustom = CType(Me.Controls.Find("chkUseImage", True)(0), CheckBox).Checked
        modGlobals.WELSALIXAdmin3x.varReceiptHeaderCustom = CType(Me.Controls.Find("chkUseHeader", True)(0), CheckBox).Checked
        ' The header text is copied unchanged, so an empty box stores an empty string.
        modGlobals.WELSALIXAdmin3x.varReceiptHeader1 = CType(Me.Controls.Find("txtHeader1", True)(0), TextBox).Text
        modGlobals.WELSALIXAdmin3x.varReceiptHeader2 = CType(Me.Controls.Find("txtHeader2", True)(0), TextBox).Text
        modGlobals.WELSALIXAdmin3x.varReceiptHeader3 = CType(Me.Controls.Find("txtHeader3", True)(0), TextBox).Text
        modGlobals.WELSALIXAdmin3x.varReceiptHeader4 = CType(Me.Controls.Find("txtHeader4", True)(0), TextBox).Text
        modGlobals.WELSALIXAdmin3x.varReceiptHeader5 = CType(Me.Controls.Find("txtHeader5", True)(0), TextBox).Text
        modGlobals.WELSALIXAdmin3x.varReceiptHeader6 = CType(Me.Controls.Find("txtHeader6", True)(0), TextBox).Text
        ' NumericUpDown.Value is a Decimal, and CStr stores its text form. A value of 10 becomes
        ' "10", and decimals appear only if the control allows them.
        modGlobals.WELSALIXAdmin3x.varHeaderFirstRowFontSize = CStr(CType(Me.Controls.Find("nuHeaderFirstRowFontSize", True)(0), NumericUpDown).Value)
        modGlobals.WELSALIXAdmin3x.varHeaderSecondRowFontSize = CStr(CType(Me.Controls.Find("nuHeaderSecondRowFontSize", True)(0), NumericUpDown).Value)
    End Sub
End Class
