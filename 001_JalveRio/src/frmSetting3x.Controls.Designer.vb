' Controls of frmSetting3x that its code uses and its designer part lacks, on their own pages of TabControl1.
Partial Class frmSetting3x
    Friend WithEvents tSMS As System.Windows.Forms.TabPage
    Friend WithEvents chkSMSUserAgreement As System.Windows.Forms.CheckBox
    Friend WithEvents rbiSMS As System.Windows.Forms.RadioButton
    Friend WithEvents rbXpressWaiter As System.Windows.Forms.RadioButton
    Friend WithEvents txtSMSHeader As System.Windows.Forms.TextBox
    Friend WithEvents txtiSMSUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtiSMSPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtSMSARKey As System.Windows.Forms.TextBox
    Friend WithEvents chkAREnable As System.Windows.Forms.CheckBox
    Friend WithEvents txtSMSCountryCode As System.Windows.Forms.TextBox
    Friend WithEvents txtXWIP As System.Windows.Forms.TextBox
    Friend WithEvents comboXWPort As System.Windows.Forms.ComboBox
    Friend WithEvents btnSMSSave As System.Windows.Forms.Button
    Friend WithEvents tXWGateway As System.Windows.Forms.TabPage
    Friend WithEvents btnSaveDefaultIP As System.Windows.Forms.Button
    Friend WithEvents tCompanyInfo As System.Windows.Forms.TabPage
    Friend WithEvents txtCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents txtAdd1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAdd2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPostCode As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents cboCountry As System.Windows.Forms.ComboBox
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtBranchName As System.Windows.Forms.TextBox
    Friend WithEvents txtBranchAdd1 As System.Windows.Forms.TextBox
    Friend WithEvents txtBranchAdd2 As System.Windows.Forms.TextBox
    Friend WithEvents txtBranchPostCode As System.Windows.Forms.TextBox
    Friend WithEvents txtBranchCity As System.Windows.Forms.TextBox
    Friend WithEvents txtBranchState As System.Windows.Forms.TextBox
    Friend WithEvents cboCountryBranch As System.Windows.Forms.ComboBox
    Friend WithEvents txtBranchPhone As System.Windows.Forms.TextBox
    Friend WithEvents txtBranchFax As System.Windows.Forms.TextBox
    Friend WithEvents txtBranchEmail As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveCompanyInfo As System.Windows.Forms.Button
    Friend WithEvents tKiosk As System.Windows.Forms.TabPage
    Friend WithEvents chkKioskCash As System.Windows.Forms.CheckBox
    Friend WithEvents chkKioskExact As System.Windows.Forms.CheckBox
    Friend WithEvents chkKioskOrder As System.Windows.Forms.CheckBox
    Friend WithEvents chkKioskTendered As System.Windows.Forms.CheckBox
    Friend WithEvents chkKioskCheckOrder As System.Windows.Forms.CheckBox
    Friend WithEvents chkKioskTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkKioskLocation As System.Windows.Forms.CheckBox
    Friend WithEvents chkKioskCust As System.Windows.Forms.CheckBox
    Friend WithEvents txtPIPrefix As System.Windows.Forms.TextBox
    Friend WithEvents txtPISuffix As System.Windows.Forms.TextBox
    Friend WithEvents btnPOSPrefixSave As System.Windows.Forms.Button
    Friend WithEvents tReceiptContact As System.Windows.Forms.TabPage
    Friend WithEvents chkReceiptContactName As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceiptContactPIC As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceiptContactPhoneNo As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceiptContactEmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceiptContactGST As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceiptContactRemark As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceiptContactNRIC As System.Windows.Forms.CheckBox
    Friend WithEvents txtReceiptContactNRICText As System.Windows.Forms.TextBox
    Friend WithEvents chkReceiptContactAddress As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceiptContactCustomMemNo As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceiptContactMemberCategory As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceiptContactMemberNumber As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceiptContactMemberDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomerPriceHistory As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableServiceHistoryAlert As System.Windows.Forms.CheckBox
    Friend WithEvents chkHideCustomerBirthday As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintAppDtl As System.Windows.Forms.CheckBox
    Friend WithEvents chkFPPrintSumm As System.Windows.Forms.CheckBox
    Friend WithEvents tContact As System.Windows.Forms.TabPage
    Friend WithEvents chkContactCompulAddress As System.Windows.Forms.CheckBox
    Friend WithEvents chkContactCompulIC As System.Windows.Forms.CheckBox
    Friend WithEvents chkContactCompulMobilePhone As System.Windows.Forms.CheckBox
    Friend WithEvents chkContactMobilePhoneEnforceE164 As System.Windows.Forms.CheckBox
    Friend WithEvents chkContactUniqueIC As System.Windows.Forms.CheckBox
    Friend WithEvents chkContactUniqueMobilePhone As System.Windows.Forms.CheckBox
    Friend WithEvents chkForceDeleteContact As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowIntroducerTree As System.Windows.Forms.CheckBox
    Friend WithEvents chkMainCustomerFP As System.Windows.Forms.CheckBox
    Friend WithEvents txtMainCustomerFPDesign As System.Windows.Forms.TextBox
    Friend WithEvents nudContactListMemberExpiryHighlightDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudDobHighlightDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudGroupExpiryHighlightDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudMainCustomerFPInfoTimer As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnSaveContactSetting As System.Windows.Forms.Button
    Private objVendorBill As New clsVendorBill(db_conn, WELSALIX3x)
    Private sqlUpdateSaleSetting As Boolean

    Private Sub InitializeControls()
        Me.chkSMSUserAgreement = New System.Windows.Forms.CheckBox With {.Name = "chkSMSUserAgreement", .Text = "SMS User Agreement", .AutoSize = True, .Checked = WELSALIXAdmin3x.variSMSUserAgreement}
        Me.rbiSMS = New System.Windows.Forms.RadioButton With {.Name = "rbiSMS", .Text = "i SMS", .AutoSize = True, .Checked = WELSALIXAdmin3x.varuseISMS}
        Me.rbXpressWaiter = New System.Windows.Forms.RadioButton With {.Name = "rbXpressWaiter", .Text = "Xpress Waiter", .AutoSize = True, .Checked = WELSALIXAdmin3x.varuseXpressWaiterApp}
        Me.txtSMSHeader = New System.Windows.Forms.TextBox With {.Name = "txtSMSHeader", .Width = 250, .Text = WELSALIXAdmin3x.varSMSheader}
        Me.txtiSMSUsername = New System.Windows.Forms.TextBox With {.Name = "txtiSMSUsername", .Width = 250, .Text = WELSALIXAdmin3x.variSMSusername}
        Me.txtiSMSPassword = New System.Windows.Forms.TextBox With {.Name = "txtiSMSPassword", .Width = 250, .Text = WELSALIXAdmin3x.variSMSpassword}
        Me.txtSMSARKey = New System.Windows.Forms.TextBox With {.Name = "txtSMSARKey", .Width = 250, .Text = WELSALIXAdmin3x.varARKey}
        Me.chkAREnable = New System.Windows.Forms.CheckBox With {.Name = "chkAREnable", .Text = "AR Enable", .AutoSize = True, .Checked = WELSALIXAdmin3x.varAREnable}
        Me.txtSMSCountryCode = New System.Windows.Forms.TextBox With {.Name = "txtSMSCountryCode", .Width = 250, .Text = WELSALIXAdmin3x.varSMSDefaultCountryCode}
        Me.txtXWIP = New System.Windows.Forms.TextBox With {.Name = "txtXWIP", .Width = 250, .Text = WELSALIXAdmin3x.varXpressWaiterGatewayIP}
        Me.comboXWPort = New System.Windows.Forms.ComboBox With {.Name = "comboXWPort", .Width = 250, .Text = WELSALIXAdmin3x.varXpressWaiterGatewayPort}
        Me.btnSMSSave = New System.Windows.Forms.Button With {.Name = "btnSMSSave", .Text = "SMS Save", .AutoSize = True}
        Me.txtDefaultIP = New System.Windows.Forms.TextBox With {.Name = "txtDefaultIP", .Width = 250, .Text = WELSALIXAdmin3x.varXpressWaiterGatewayIP}
        Me.cboDefaultPort = New System.Windows.Forms.ComboBox With {.Name = "cboDefaultPort", .Width = 250, .Text = WELSALIXAdmin3x.varXpressWaiterGatewayPort}
        Me.chkMobileScan = New System.Windows.Forms.CheckBox With {.Name = "chkMobileScan", .Text = "Mobile Scan", .AutoSize = True}
        Me.chkPrintItemSeparatelyOrder = New System.Windows.Forms.CheckBox With {.Name = "chkPrintItemSeparatelyOrder", .Text = "Print Item Separately Order", .AutoSize = True, .Checked = WELSALIXAdmin3x.varPrintItemSeparatelyOrder}
        Me.btnSaveDefaultIP = New System.Windows.Forms.Button With {.Name = "btnSaveDefaultIP", .Text = "Save Default IP", .AutoSize = True}
        Me.txtCompanyName = New System.Windows.Forms.TextBox With {.Name = "txtCompanyName", .Width = 250}
        Me.txtAdd1 = New System.Windows.Forms.TextBox With {.Name = "txtAdd1", .Width = 250}
        Me.txtAdd2 = New System.Windows.Forms.TextBox With {.Name = "txtAdd2", .Width = 250}
        Me.txtPostCode = New System.Windows.Forms.TextBox With {.Name = "txtPostCode", .Width = 250}
        Me.txtCity = New System.Windows.Forms.TextBox With {.Name = "txtCity", .Width = 250}
        Me.txtState = New System.Windows.Forms.TextBox With {.Name = "txtState", .Width = 250}
        Me.cboCountry = New System.Windows.Forms.ComboBox With {.Name = "cboCountry", .Width = 250}
        Me.txtPhone = New System.Windows.Forms.TextBox With {.Name = "txtPhone", .Width = 250}
        Me.txtFax = New System.Windows.Forms.TextBox With {.Name = "txtFax", .Width = 250}
        Me.txtEmail = New System.Windows.Forms.TextBox With {.Name = "txtEmail", .Width = 250}
        Me.txtBranchName = New System.Windows.Forms.TextBox With {.Name = "txtBranchName", .Width = 250}
        Me.txtBranchAdd1 = New System.Windows.Forms.TextBox With {.Name = "txtBranchAdd1", .Width = 250}
        Me.txtBranchAdd2 = New System.Windows.Forms.TextBox With {.Name = "txtBranchAdd2", .Width = 250}
        Me.txtBranchPostCode = New System.Windows.Forms.TextBox With {.Name = "txtBranchPostCode", .Width = 250}
        Me.txtBranchCity = New System.Windows.Forms.TextBox With {.Name = "txtBranchCity", .Width = 250}
        Me.txtBranchState = New System.Windows.Forms.TextBox With {.Name = "txtBranchState", .Width = 250}
        Me.cboCountryBranch = New System.Windows.Forms.ComboBox With {.Name = "cboCountryBranch", .Width = 250}
        Me.txtBranchPhone = New System.Windows.Forms.TextBox With {.Name = "txtBranchPhone", .Width = 250}
        Me.txtBranchFax = New System.Windows.Forms.TextBox With {.Name = "txtBranchFax", .Width = 250}
        Me.txtBranchEmail = New System.Windows.Forms.TextBox With {.Name = "txtBranchEmail", .Width = 250}
        Me.btnSaveCompanyInfo = New System.Windows.Forms.Button With {.Name = "btnSaveCompanyInfo", .Text = "Save Company Info", .AutoSize = True}
        Me.chkKioskCash = New System.Windows.Forms.CheckBox With {.Name = "chkKioskCash", .Text = "Kiosk Cash", .AutoSize = True, .Checked = WELSALIXAdmin3x.varOrderKioskCash}
        Me.chkKioskExact = New System.Windows.Forms.CheckBox With {.Name = "chkKioskExact", .Text = "Kiosk Exact", .AutoSize = True, .Checked = WELSALIXAdmin3x.varOrderKioskExact}
        Me.chkKioskOrder = New System.Windows.Forms.CheckBox With {.Name = "chkKioskOrder", .Text = "Kiosk Order", .AutoSize = True, .Checked = WELSALIXAdmin3x.varOrderKioskOrder}
        Me.chkKioskTendered = New System.Windows.Forms.CheckBox With {.Name = "chkKioskTendered", .Text = "Kiosk Tendered", .AutoSize = True, .Checked = WELSALIXAdmin3x.varOrderKioskTendered}
        Me.chkKioskCheckOrder = New System.Windows.Forms.CheckBox With {.Name = "chkKioskCheckOrder", .Text = "Kiosk Check Order", .AutoSize = True, .Checked = WELSALIXAdmin3x.varOrderKioskCheckOrder}
        Me.chkKioskTime = New System.Windows.Forms.CheckBox With {.Name = "chkKioskTime", .Text = "Kiosk Time", .AutoSize = True, .Checked = WELSALIXAdmin3x.varOrderKioskTime}
        Me.chkKioskLocation = New System.Windows.Forms.CheckBox With {.Name = "chkKioskLocation", .Text = "Kiosk Location", .AutoSize = True, .Checked = WELSALIXAdmin3x.varOrderKioskLocation}
        Me.chkKioskCust = New System.Windows.Forms.CheckBox With {.Name = "chkKioskCust", .Text = "Kiosk Cust", .AutoSize = True, .Checked = WELSALIXAdmin3x.varOrderKioskCustomer}
        Me.txtPIPrefix = New System.Windows.Forms.TextBox With {.Name = "txtPIPrefix", .Width = 250}
        Me.txtPISuffix = New System.Windows.Forms.TextBox With {.Name = "txtPISuffix", .Width = 250}
        Me.btnPOSPrefixSave = New System.Windows.Forms.Button With {.Name = "btnPOSPrefixSave", .Text = "POS Prefix Save", .AutoSize = True}
        Me.chkReceiptContactName = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactName", .Text = "Receipt Contact Name", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactName}
        Me.chkReceiptContactPIC = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactPIC", .Text = "Receipt Contact PIC", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactPIC}
        Me.chkReceiptContactPhoneNo = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactPhoneNo", .Text = "Receipt Contact Phone No", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactPhoneNo}
        Me.chkReceiptContactEmail = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactEmail", .Text = "Receipt Contact Email", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactEmail}
        Me.chkReceiptContactGST = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactGST", .Text = "Receipt Contact GST", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactGST}
        Me.chkReceiptContactRemark = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactRemark", .Text = "Receipt Contact Remark", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactRemark}
        Me.chkReceiptContactNRIC = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactNRIC", .Text = "Receipt Contact NRIC", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactNRIC}
        Me.txtReceiptContactNRICText = New System.Windows.Forms.TextBox With {.Name = "txtReceiptContactNRICText", .Width = 250, .Text = WELSALIXAdmin3x.varReceiptContactNRICText}
        Me.chkReceiptContactAddress = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactAddress", .Text = "Receipt Contact Address", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactAddress}
        Me.chkReceiptContactCustomMemNo = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactCustomMemNo", .Text = "Receipt Contact Custom Mem No", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactCustomMemNo}
        Me.chkReceiptContactMemberCategory = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactMemberCategory", .Text = "Receipt Contact Member Category", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactMemberCategory}
        Me.chkReceiptContactMemberNumber = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactMemberNumber", .Text = "Receipt Contact Member Number", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactMemberNumber}
        Me.chkReceiptContactMemberDate = New System.Windows.Forms.CheckBox With {.Name = "chkReceiptContactMemberDate", .Text = "Receipt Contact Member Date", .AutoSize = True, .Checked = WELSALIXAdmin3x.varReceiptContactMemberDate}
        Me.chkCustomerPriceHistory = New System.Windows.Forms.CheckBox With {.Name = "chkCustomerPriceHistory", .Text = "Customer Price History", .AutoSize = True, .Checked = WELSALIXAdmin3x.varCustomerPriceHistory}
        Me.chkEnableServiceHistoryAlert = New System.Windows.Forms.CheckBox With {.Name = "chkEnableServiceHistoryAlert", .Text = "Enable Service History Alert", .AutoSize = True, .Checked = WELSALIXAdmin3x.varEnableServiceHistoryAlert}
        Me.chkHideCustomerBirthday = New System.Windows.Forms.CheckBox With {.Name = "chkHideCustomerBirthday", .Text = "Hide Customer Birthday", .AutoSize = True, .Checked = WELSALIXAdmin3x.varHideCustomerBirthday}
        Me.chkPrintAppDtl = New System.Windows.Forms.CheckBox With {.Name = "chkPrintAppDtl", .Text = "Print App Dtl", .AutoSize = True, .Checked = WELSALIXAdmin3x.varPrintAppSumm}
        Me.chkFPPrintSumm = New System.Windows.Forms.CheckBox With {.Name = "chkFPPrintSumm", .Text = "FP Print Summ", .AutoSize = True, .Checked = WELSALIXAdmin3x.varPrintAppDtl}
        Me.chkContactCompulAddress = New System.Windows.Forms.CheckBox With {.Name = "chkContactCompulAddress", .Text = "Contact Compul Address", .AutoSize = True, .Checked = WELSALIXAdmin3x.varContactCompulAddress}
        Me.chkContactCompulIC = New System.Windows.Forms.CheckBox With {.Name = "chkContactCompulIC", .Text = "Contact Compul IC", .AutoSize = True, .Checked = WELSALIXAdmin3x.varContactCompulIC}
        Me.chkContactCompulMobilePhone = New System.Windows.Forms.CheckBox With {.Name = "chkContactCompulMobilePhone", .Text = "Contact Compul Mobile Phone", .AutoSize = True, .Checked = WELSALIXAdmin3x.varContactCompulMobilePhone}
        Me.chkContactMobilePhoneEnforceE164 = New System.Windows.Forms.CheckBox With {.Name = "chkContactMobilePhoneEnforceE164", .Text = "Contact Mobile Phone Enforce E164", .AutoSize = True, .Checked = WELSALIXAdmin3x.varContactMobilePhoneEnforceE164}
        Me.chkContactUniqueIC = New System.Windows.Forms.CheckBox With {.Name = "chkContactUniqueIC", .Text = "Contact Unique IC", .AutoSize = True, .Checked = WELSALIXAdmin3x.varContactUniqueIC}
        Me.chkContactUniqueMobilePhone = New System.Windows.Forms.CheckBox With {.Name = "chkContactUniqueMobilePhone", .Text = "Contact Unique Mobile Phone", .AutoSize = True, .Checked = WELSALIXAdmin3x.varContactUniqueMobilePhone}
        Me.chkForceDeleteContact = New System.Windows.Forms.CheckBox With {.Name = "chkForceDeleteContact", .Text = "Force Delete Contact", .AutoSize = True, .Checked = WELSALIXAdmin3x.varForceDeleteContact}
        Me.chkShowIntroducerTree = New System.Windows.Forms.CheckBox With {.Name = "chkShowIntroducerTree", .Text = "Show Introducer Tree", .AutoSize = True, .Checked = WELSALIXAdmin3x.varShowIntroducerTree}
        Me.chkMainCustomerFP = New System.Windows.Forms.CheckBox With {.Name = "chkMainCustomerFP", .Text = "Main Customer FP", .AutoSize = True, .Checked = WELSALIXAdmin3x.varMainCustomerFP}
        Me.txtMainCustomerFPDesign = New System.Windows.Forms.TextBox With {.Name = "txtMainCustomerFPDesign", .Width = 250, .Text = WELSALIXAdmin3x.varMainCustomerFPDesign}
        Me.nudContactListMemberExpiryHighlightDays = New System.Windows.Forms.NumericUpDown With {.Name = "nudContactListMemberExpiryHighlightDays", .Maximum = 9999, .Value = WELSALIXAdmin3x.varContactListMemberExpiryHighlightDays}
        Me.nudDobHighlightDays = New System.Windows.Forms.NumericUpDown With {.Name = "nudDobHighlightDays", .Maximum = 9999, .Value = WELSALIXAdmin3x.vardob_highlight_days}
        Me.nudGroupExpiryHighlightDays = New System.Windows.Forms.NumericUpDown With {.Name = "nudGroupExpiryHighlightDays", .Maximum = 9999, .Value = WELSALIXAdmin3x.vargroup_Expiry_highlight_days}
        Me.nudMainCustomerFPInfoTimer = New System.Windows.Forms.NumericUpDown With {.Name = "nudMainCustomerFPInfoTimer", .Maximum = 9999, .Value = WELSALIXAdmin3x.varMainCustomerFPInfoTimer}
        Me.btnSaveContactSetting = New System.Windows.Forms.Button With {.Name = "btnSaveContactSetting", .Text = "Save Contact Setting", .AutoSize = True}
        Me.tSMS = NewPage("tSMS", "SMS", Me.chkSMSUserAgreement, Me.rbiSMS, Me.rbXpressWaiter, New Label With {.Text = "SMS Header", .AutoSize = True}, Me.txtSMSHeader, New Label With {.Text = "i SMS Username", .AutoSize = True}, Me.txtiSMSUsername, New Label With {.Text = "i SMS Password", .AutoSize = True}, Me.txtiSMSPassword, New Label With {.Text = "SMSAR Key", .AutoSize = True}, Me.txtSMSARKey, Me.chkAREnable, New Label With {.Text = "SMS Country Code", .AutoSize = True}, Me.txtSMSCountryCode, New Label With {.Text = "XWIP", .AutoSize = True}, Me.txtXWIP, New Label With {.Text = "XW Port", .AutoSize = True}, Me.comboXWPort, Me.btnSMSSave)
        Me.tXWGateway = NewPage("tXWGateway", "Mobile Order", New Label With {.Text = "Default IP", .AutoSize = True}, Me.txtDefaultIP, New Label With {.Text = "Default Port", .AutoSize = True}, Me.cboDefaultPort, Me.chkMobileScan, Me.chkPrintItemSeparatelyOrder, Me.btnSaveDefaultIP)
        Me.tCompanyInfo = NewPage("tCompanyInfo", "Company", New Label With {.Text = "Company Name", .AutoSize = True}, Me.txtCompanyName, New Label With {.Text = "Add1", .AutoSize = True}, Me.txtAdd1, New Label With {.Text = "Add2", .AutoSize = True}, Me.txtAdd2, New Label With {.Text = "Post Code", .AutoSize = True}, Me.txtPostCode, New Label With {.Text = "City", .AutoSize = True}, Me.txtCity, New Label With {.Text = "State", .AutoSize = True}, Me.txtState, New Label With {.Text = "Country", .AutoSize = True}, Me.cboCountry, New Label With {.Text = "Phone", .AutoSize = True}, Me.txtPhone, New Label With {.Text = "Fax", .AutoSize = True}, Me.txtFax, New Label With {.Text = "Email", .AutoSize = True}, Me.txtEmail, New Label With {.Text = "Branch Name", .AutoSize = True}, Me.txtBranchName, New Label With {.Text = "Branch Add1", .AutoSize = True}, Me.txtBranchAdd1, New Label With {.Text = "Branch Add2", .AutoSize = True}, Me.txtBranchAdd2, New Label With {.Text = "Branch Post Code", .AutoSize = True}, Me.txtBranchPostCode, New Label With {.Text = "Branch City", .AutoSize = True}, Me.txtBranchCity, New Label With {.Text = "Branch State", .AutoSize = True}, Me.txtBranchState, New Label With {.Text = "Country Branch", .AutoSize = True}, Me.cboCountryBranch, New Label With {.Text = "Branch Phone", .AutoSize = True}, Me.txtBranchPhone, New Label With {.Text = "Branch Fax", .AutoSize = True}, Me.txtBranchFax, New Label With {.Text = "Branch Email", .AutoSize = True}, Me.txtBranchEmail, Me.btnSaveCompanyInfo)
        Me.tKiosk = NewPage("tKiosk", "Kiosk", Me.chkKioskCash, Me.chkKioskExact, Me.chkKioskOrder, Me.chkKioskTendered, Me.chkKioskCheckOrder, Me.chkKioskTime, Me.chkKioskLocation, Me.chkKioskCust, New Label With {.Text = "PI Prefix", .AutoSize = True}, Me.txtPIPrefix, New Label With {.Text = "PI Suffix", .AutoSize = True}, Me.txtPISuffix, Me.btnPOSPrefixSave)
        Me.tReceiptContact = NewPage("tReceiptContact", "Receipt Contact", Me.chkReceiptContactName, Me.chkReceiptContactPIC, Me.chkReceiptContactPhoneNo, Me.chkReceiptContactEmail, Me.chkReceiptContactGST, Me.chkReceiptContactRemark, Me.chkReceiptContactNRIC, New Label With {.Text = "Receipt Contact NRIC Text", .AutoSize = True}, Me.txtReceiptContactNRICText, Me.chkReceiptContactAddress, Me.chkReceiptContactCustomMemNo, Me.chkReceiptContactMemberCategory, Me.chkReceiptContactMemberNumber, Me.chkReceiptContactMemberDate, Me.chkCustomerPriceHistory, Me.chkEnableServiceHistoryAlert, Me.chkHideCustomerBirthday, Me.chkPrintAppDtl, Me.chkFPPrintSumm)
        Me.tContact = NewPage("tContact", "Contact", Me.chkContactCompulAddress, Me.chkContactCompulIC, Me.chkContactCompulMobilePhone, Me.chkContactMobilePhoneEnforceE164, Me.chkContactUniqueIC, Me.chkContactUniqueMobilePhone, Me.chkForceDeleteContact, Me.chkShowIntroducerTree, Me.chkMainCustomerFP, New Label With {.Text = "Main Customer FP Design", .AutoSize = True}, Me.txtMainCustomerFPDesign, New Label With {.Text = "Contact List Member Expiry Highlight Days", .AutoSize = True}, Me.nudContactListMemberExpiryHighlightDays, New Label With {.Text = "Dob Highlight Days", .AutoSize = True}, Me.nudDobHighlightDays, New Label With {.Text = "Group Expiry Highlight Days", .AutoSize = True}, Me.nudGroupExpiryHighlightDays, New Label With {.Text = "Main Customer FP Info Timer", .AutoSize = True}, Me.nudMainCustomerFPInfoTimer, Me.btnSaveContactSetting)
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.tSMS, Me.tXWGateway, Me.tCompanyInfo, Me.tKiosk, Me.tReceiptContact, Me.tContact})
        AddHandler Me.chkPrintAppDtl.CheckedChanged, AddressOf chkPrintAppDtl_CheckedChanged
        AddHandler Me.chkFPPrintSumm.CheckedChanged, AddressOf chkFPPrintSumm_CheckedChanged
        AddHandler Me.btnSMSSave.Click, AddressOf btnSMSSave_Click
        AddHandler Me.btnSaveCompanyInfo.Click, AddressOf btnSaveCompanyInfo_Click
        AddHandler Me.chkKioskCash.CheckedChanged, AddressOf chkKioskCash_CheckedChanged
        AddHandler Me.chkKioskExact.CheckedChanged, AddressOf chkKioskExact_CheckedChanged
        AddHandler Me.chkKioskOrder.CheckedChanged, AddressOf chkKioskOrder_CheckedChanged
        AddHandler Me.chkKioskTendered.CheckedChanged, AddressOf chkKioskTendered_CheckedChanged
        AddHandler Me.chkKioskCheckOrder.CheckedChanged, AddressOf chkKioskCheckOrder_CheckedChanged
        AddHandler Me.chkKioskTime.CheckedChanged, AddressOf chkKioskTime_CheckedChanged
        AddHandler Me.chkKioskLocation.CheckedChanged, AddressOf chkKioskLocation_CheckedChanged
        AddHandler Me.chkKioskCust.CheckedChanged, AddressOf chkKioskCust_CheckedChanged
        AddHandler Me.btnPOSPrefixSave.Click, AddressOf btnPOSPrefixSave_Click
        AddHandler Me.chkPrintItemSeparatelyOrder.CheckedChanged, AddressOf chkPrintItemSeparatelyOrder_CheckedChanged
        AddHandler Me.btnSaveDefaultIP.Click, AddressOf btnSaveDefaultIP_Click
        AddHandler Me.chkReceiptContactName.CheckedChanged, AddressOf chkReceiptContactName_CheckedChanged
        AddHandler Me.chkReceiptContactPIC.CheckedChanged, AddressOf chkReceiptContactPIC_CheckedChanged
        AddHandler Me.chkReceiptContactPhoneNo.CheckedChanged, AddressOf chkReceiptContactPhoneNo_CheckedChanged
        AddHandler Me.chkReceiptContactEmail.CheckedChanged, AddressOf chkReceiptContactEmail_CheckedChanged
        AddHandler Me.chkReceiptContactGST.CheckedChanged, AddressOf chkReceiptContactGST_CheckedChanged
        AddHandler Me.chkReceiptContactRemark.CheckedChanged, AddressOf chkReceiptContactRemark_CheckedChanged
        AddHandler Me.chkReceiptContactNRIC.CheckedChanged, AddressOf chkReceiptContactNRIC_CheckedChanged
        AddHandler Me.txtReceiptContactNRICText.TextChanged, AddressOf txtReceiptContactNRICText_TextChanged
        AddHandler Me.chkReceiptContactAddress.CheckedChanged, AddressOf chkReceiptContactAddress_CheckedChanged
        AddHandler Me.chkReceiptContactCustomMemNo.CheckedChanged, AddressOf chkReceiptContactCustomMemNo_CheckedChanged
        AddHandler Me.chkReceiptContactMemberCategory.CheckedChanged, AddressOf chkReceiptContactMemberCategory_CheckedChanged
        AddHandler Me.chkReceiptContactMemberNumber.CheckedChanged, AddressOf chkReceiptContactMemberNumber_CheckedChanged
        AddHandler Me.chkReceiptContactMemberDate.CheckedChanged, AddressOf chkReceiptContactMemberDate_CheckedChanged
        AddHandler Me.chkCustomerPriceHistory.CheckedChanged, AddressOf chkCustomerPriceHistory_CheckedChanged
        AddHandler Me.chkEnableServiceHistoryAlert.CheckedChanged, AddressOf chkEnableServiceHistoryAlert_CheckedChanged
        AddHandler Me.btnSaveContactSetting.Click, AddressOf btnSaveContactSetting_Click
        AddHandler Me.chkHideCustomerBirthday.CheckedChanged, AddressOf chkHideCustomerBirthday_CheckedChanged
        ' the designer part's own controls, wired to their handlers, and the settings loaded as the form loads
        AddHandler Me.Button5.Click, AddressOf Button5_Click
        AddHandler Me.SettingList.MouseClick, AddressOf SettingList_MouseClick
        AddHandler Me.btnAddDiscount.Click, AddressOf btnAddDiscount_Click
        AddHandler Me.btnBackupNow.Click, AddressOf btnBackupNow_Click
        AddHandler Me.btnBeginRecovery.Click, AddressOf btnBeginRecovery_Click
        AddHandler Me.btnBrowseCorruptDB.Click, AddressOf btnBrowseCorruptDB_Click
        AddHandler Me.btnBrowseDBRestore.Click, AddressOf btnBrowseDBRestore_Click
        AddHandler Me.btnCam1.Click, AddressOf btnCam1_Click
        AddHandler Me.btnCam1Clear.Click, AddressOf btnCam1Clear_Click
        AddHandler Me.btnCam2.Click, AddressOf btnCam2_Click
        AddHandler Me.btnCam2Clear.Click, AddressOf btnCam2Clear_Click
        AddHandler Me.btnCam3.Click, AddressOf btnCam3_Click
        AddHandler Me.btnCam3Clear.Click, AddressOf btnCam3Clear_Click
        AddHandler Me.btnCam4.Click, AddressOf btnCam4_Click
        AddHandler Me.btnCam4Clear.Click, AddressOf btnCam4Clear_Click
        AddHandler Me.btnCam5.Click, AddressOf btnCam5_Click
        AddHandler Me.btnCam5Clear.Click, AddressOf btnCam5Clear_Click
        AddHandler Me.btnCam6.Click, AddressOf btnCam6_Click
        AddHandler Me.btnCam6Clear.Click, AddressOf btnCam6Clear_Click
        AddHandler Me.btnCam7.Click, AddressOf btnCam7_Click
        AddHandler Me.btnCam7Clear.Click, AddressOf btnCam7Clear_Click
        AddHandler Me.btnCam8.Click, AddressOf btnCam8_Click
        AddHandler Me.btnCam8Clear.Click, AddressOf btnCam8Clear_Click
        AddHandler Me.btnCopyData.Click, AddressOf btnCopyData_Click
        AddHandler Me.btnCurrency.Click, AddressOf btnCurrency_Click
        AddHandler Me.btnDBRestore.Click, AddressOf btnDBRestore_Click
        AddHandler Me.btnDelDiscount.Click, AddressOf btnDelDiscount_Click
        AddHandler Me.btnExtraBackup.Click, AddressOf btnExtraBackup_Click
        AddHandler Me.btnLoc.Click, AddressOf btnLoc_Click
        AddHandler Me.btnReceiptLogo.Click, AddressOf btnReceiptLogo_Click
        AddHandler Me.btnRestoreBackup.Click, AddressOf btnRestoreBackup_Click
        AddHandler Me.btnRestoreData.Click, AddressOf btnRestoreData_Click
        AddHandler Me.btnSaveAs.Click, AddressOf btnSaveAs_Click
        AddHandler Me.btnTest.Click, AddressOf btnTest_Click
        AddHandler Me.btnUpdDiscount.Click, AddressOf btnUpdDiscount_Click
        AddHandler Me.cboAutoDiscountRange.SelectedIndexChanged, AddressOf cboAutoDiscountRange_SelectedIndexChanged
        AddHandler Me.cboPointResetAge.SelectedIndexChanged, AddressOf cboPointResetAge_SelectedIndexChanged
        AddHandler Me.chkAutoDiscountMember.CheckedChanged, AddressOf chkAutoDiscountMember_CheckedChanged
        AddHandler Me.chkAutoDiscountNonMember.CheckedChanged, AddressOf chkAutoDiscountNonMember_CheckedChanged
        AddHandler Me.chkSrvcOnline.CheckedChanged, AddressOf chkSrvcOnline_CheckedChanged
        AddHandler Me.chkTaxOnline.CheckedChanged, AddressOf chkTaxOnline_CheckedChanged
        AddHandler Me.dgwAutoDiscount.CellClick, AddressOf dgwAutoDiscount_CellClick
        AddHandler Me.tsBtnGuide.Click, AddressOf tsBtnGuide_Click
        AddHandler Me.tsBtnHelp.Click, AddressOf tsBtnHelp_Click
        AddHandler Me.tsBtnSaveSetting.Click, AddressOf tsBtnSaveSetting_Click
        AddHandler Me.txtTaxAmount.KeyPress, AddressOf txtTaxAmount_KeyPress
        AddHandler Me.txtTestString.TextChanged, AddressOf txtTestString_TextChanged
        AddHandler Me.Load, Sub() loadSetting()
    End Sub

    ''' <summary>A page with the given controls one under another (they wrap into further columns).</summary>
    Private Function NewPage(ByVal name As String, ByVal title As String, ByVal ParamArray ctls() As System.Windows.Forms.Control) As System.Windows.Forms.TabPage
        Dim tp As New System.Windows.Forms.TabPage(title) With {.Name = name}
        Dim flp As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Fill, .FlowDirection = System.Windows.Forms.FlowDirection.TopDown, .AutoScroll = True}
        flp.Controls.AddRange(ctls)
        tp.Controls.Add(flp)
        Return tp
    End Function
End Class
