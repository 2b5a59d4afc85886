<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactPrinter3x
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactPrinter3x))
        Me.chkIC = New System.Windows.Forms.CheckBox()
        Me.chkAddress = New System.Windows.Forms.CheckBox()
        Me.chkPostcode = New System.Windows.Forms.CheckBox()
        Me.chkName = New System.Windows.Forms.CheckBox()
        Me.chkCity = New System.Windows.Forms.CheckBox()
        Me.chkMobile = New System.Windows.Forms.CheckBox()
        Me.chkEmail = New System.Windows.Forms.CheckBox()
        Me.chkState = New System.Windows.Forms.CheckBox()
        Me.chkJobPosition = New System.Windows.Forms.CheckBox()
        Me.chkJobCompany = New System.Windows.Forms.CheckBox()
        Me.chkJobField = New System.Windows.Forms.CheckBox()
        Me.chkPhone2 = New System.Windows.Forms.CheckBox()
        Me.chkRemark = New System.Windows.Forms.CheckBox()
        Me.chkFax = New System.Windows.Forms.CheckBox()
        Me.chkPhone3 = New System.Windows.Forms.CheckBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.chkCustomMemNo = New System.Windows.Forms.CheckBox()
        Me.chkAge = New System.Windows.Forms.CheckBox()
        Me.chkGender = New System.Windows.Forms.CheckBox()
        Me.chkInsertedOn = New System.Windows.Forms.CheckBox()
        Me.chkDOB = New System.Windows.Forms.CheckBox()
        Me.chkAlternateEmail = New System.Windows.Forms.CheckBox()
        Me.chkPIC = New System.Windows.Forms.CheckBox()
        Me.chkLedgerAcc = New System.Windows.Forms.CheckBox()
        Me.chkSalutation = New System.Windows.Forms.CheckBox()
        Me.chkCountry = New System.Windows.Forms.CheckBox()
        Me.chkWebAdd = New System.Windows.Forms.CheckBox()
        Me.chkPos = New System.Windows.Forms.CheckBox()
        Me.chkTerm = New System.Windows.Forms.CheckBox()
        Me.chkStatus = New System.Windows.Forms.CheckBox()
        Me.chkMemberCat = New System.Windows.Forms.CheckBox()
        Me.chkMemberNo = New System.Windows.Forms.CheckBox()
        Me.chkMemberJoinDate = New System.Windows.Forms.CheckBox()
        Me.chkMemberStatus = New System.Windows.Forms.CheckBox()
        Me.chkEmpUserCode = New System.Windows.Forms.CheckBox()
        Me.chkCustType = New System.Windows.Forms.CheckBox()
        Me.chkContactGroup = New System.Windows.Forms.CheckBox()
        Me.btnExportForImport = New System.Windows.Forms.Button()
        Me.btnUncheckedAll = New System.Windows.Forms.Button()
        Me.btnCheckedAll = New System.Windows.Forms.Button()
        Me.chkPrepaid = New System.Windows.Forms.CheckBox()
        Me.chkRedeem = New System.Windows.Forms.CheckBox()
        Me.btnExportSQLAcc = New System.Windows.Forms.Button()
        Me.folderDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkNationality = New System.Windows.Forms.CheckBox()
        Me.chkCreditBalResetFre = New System.Windows.Forms.CheckBox()
        Me.chkRace = New System.Windows.Forms.CheckBox()
        Me.chkCreditBalResetVal = New System.Windows.Forms.CheckBox()
        Me.chkMembershipFrom = New System.Windows.Forms.CheckBox()
        Me.chkMembershipTo = New System.Windows.Forms.CheckBox()
        Me.chkBranch = New System.Windows.Forms.CheckBox()
        Me.chkGST = New System.Windows.Forms.CheckBox()
        Me.chkUpline = New System.Windows.Forms.CheckBox()
        Me.chkRecommender = New System.Windows.Forms.CheckBox()
        Me.chkReferrer = New System.Windows.Forms.CheckBox()
        Me.chkSponsor = New System.Windows.Forms.CheckBox()
        Me.chkIbo = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkIC
        '
        resources.ApplyResources(Me.chkIC, "chkIC")
        Me.chkIC.Name = "chkIC"
        Me.chkIC.UseVisualStyleBackColor = True
        '
        'chkAddress
        '
        resources.ApplyResources(Me.chkAddress, "chkAddress")
        Me.chkAddress.Name = "chkAddress"
        Me.chkAddress.UseVisualStyleBackColor = True
        '
        'chkPostcode
        '
        resources.ApplyResources(Me.chkPostcode, "chkPostcode")
        Me.chkPostcode.Name = "chkPostcode"
        Me.chkPostcode.UseVisualStyleBackColor = True
        '
        'chkName
        '
        resources.ApplyResources(Me.chkName, "chkName")
        Me.chkName.Name = "chkName"
        Me.chkName.UseVisualStyleBackColor = True
        '
        'chkCity
        '
        resources.ApplyResources(Me.chkCity, "chkCity")
        Me.chkCity.Name = "chkCity"
        Me.chkCity.UseVisualStyleBackColor = True
        '
        'chkMobile
        '
        resources.ApplyResources(Me.chkMobile, "chkMobile")
        Me.chkMobile.Name = "chkMobile"
        Me.chkMobile.UseVisualStyleBackColor = True
        '
        'chkEmail
        '
        resources.ApplyResources(Me.chkEmail, "chkEmail")
        Me.chkEmail.Name = "chkEmail"
        Me.chkEmail.UseVisualStyleBackColor = True
        '
        'chkState
        '
        resources.ApplyResources(Me.chkState, "chkState")
        Me.chkState.Name = "chkState"
        Me.chkState.UseVisualStyleBackColor = True
        '
        'chkJobPosition
        '
        resources.ApplyResources(Me.chkJobPosition, "chkJobPosition")
        Me.chkJobPosition.Name = "chkJobPosition"
        Me.chkJobPosition.UseVisualStyleBackColor = True
        '
        'chkJobCompany
        '
        resources.ApplyResources(Me.chkJobCompany, "chkJobCompany")
        Me.chkJobCompany.Name = "chkJobCompany"
        Me.chkJobCompany.UseVisualStyleBackColor = True
        '
        'chkJobField
        '
        resources.ApplyResources(Me.chkJobField, "chkJobField")
        Me.chkJobField.Name = "chkJobField"
        Me.chkJobField.UseVisualStyleBackColor = True
        '
        'chkPhone2
        '
        resources.ApplyResources(Me.chkPhone2, "chkPhone2")
        Me.chkPhone2.Name = "chkPhone2"
        Me.chkPhone2.UseVisualStyleBackColor = True
        '
        'chkRemark
        '
        resources.ApplyResources(Me.chkRemark, "chkRemark")
        Me.chkRemark.Name = "chkRemark"
        Me.chkRemark.UseVisualStyleBackColor = True
        '
        'chkFax
        '
        resources.ApplyResources(Me.chkFax, "chkFax")
        Me.chkFax.Name = "chkFax"
        Me.chkFax.UseVisualStyleBackColor = True
        '
        'chkPhone3
        '
        resources.ApplyResources(Me.chkPhone3, "chkPhone3")
        Me.chkPhone3.Name = "chkPhone3"
        Me.chkPhone3.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Image = My.Resources.Resources.print_32x32
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'chkCustomMemNo
        '
        resources.ApplyResources(Me.chkCustomMemNo, "chkCustomMemNo")
        Me.chkCustomMemNo.Name = "chkCustomMemNo"
        Me.chkCustomMemNo.UseVisualStyleBackColor = True
        '
        'chkAge
        '
        resources.ApplyResources(Me.chkAge, "chkAge")
        Me.chkAge.Name = "chkAge"
        Me.chkAge.UseVisualStyleBackColor = True
        '
        'chkGender
        '
        resources.ApplyResources(Me.chkGender, "chkGender")
        Me.chkGender.Name = "chkGender"
        Me.chkGender.UseVisualStyleBackColor = True
        '
        'chkInsertedOn
        '
        resources.ApplyResources(Me.chkInsertedOn, "chkInsertedOn")
        Me.chkInsertedOn.Name = "chkInsertedOn"
        Me.chkInsertedOn.UseVisualStyleBackColor = True
        '
        'chkDOB
        '
        resources.ApplyResources(Me.chkDOB, "chkDOB")
        Me.chkDOB.Name = "chkDOB"
        Me.chkDOB.UseVisualStyleBackColor = True
        '
        'chkAlternateEmail
        '
        resources.ApplyResources(Me.chkAlternateEmail, "chkAlternateEmail")
        Me.chkAlternateEmail.Name = "chkAlternateEmail"
        Me.chkAlternateEmail.UseVisualStyleBackColor = True
        '
        'chkPIC
        '
        resources.ApplyResources(Me.chkPIC, "chkPIC")
        Me.chkPIC.Name = "chkPIC"
        Me.chkPIC.UseVisualStyleBackColor = True
        '
        'chkLedgerAcc
        '
        resources.ApplyResources(Me.chkLedgerAcc, "chkLedgerAcc")
        Me.chkLedgerAcc.Name = "chkLedgerAcc"
        Me.chkLedgerAcc.UseVisualStyleBackColor = True
        '
        'chkSalutation
        '
        resources.ApplyResources(Me.chkSalutation, "chkSalutation")
        Me.chkSalutation.Name = "chkSalutation"
        Me.chkSalutation.UseVisualStyleBackColor = True
        '
        'chkCountry
        '
        resources.ApplyResources(Me.chkCountry, "chkCountry")
        Me.chkCountry.Name = "chkCountry"
        Me.chkCountry.UseVisualStyleBackColor = True
        '
        'chkWebAdd
        '
        resources.ApplyResources(Me.chkWebAdd, "chkWebAdd")
        Me.chkWebAdd.Name = "chkWebAdd"
        Me.chkWebAdd.UseVisualStyleBackColor = True
        '
        'chkPos
        '
        resources.ApplyResources(Me.chkPos, "chkPos")
        Me.chkPos.Name = "chkPos"
        Me.chkPos.UseVisualStyleBackColor = True
        '
        'chkTerm
        '
        resources.ApplyResources(Me.chkTerm, "chkTerm")
        Me.chkTerm.Name = "chkTerm"
        Me.chkTerm.UseVisualStyleBackColor = True
        '
        'chkStatus
        '
        resources.ApplyResources(Me.chkStatus, "chkStatus")
        Me.chkStatus.Name = "chkStatus"
        Me.chkStatus.UseVisualStyleBackColor = True
        '
        'chkMemberCat
        '
        resources.ApplyResources(Me.chkMemberCat, "chkMemberCat")
        Me.chkMemberCat.Name = "chkMemberCat"
        Me.chkMemberCat.UseVisualStyleBackColor = True
        '
        'chkMemberNo
        '
        resources.ApplyResources(Me.chkMemberNo, "chkMemberNo")
        Me.chkMemberNo.Name = "chkMemberNo"
        Me.chkMemberNo.UseVisualStyleBackColor = True
        '
        'chkMemberJoinDate
        '
        resources.ApplyResources(Me.chkMemberJoinDate, "chkMemberJoinDate")
        Me.chkMemberJoinDate.Name = "chkMemberJoinDate"
        Me.chkMemberJoinDate.UseVisualStyleBackColor = True
        '
        'chkMemberStatus
        '
        resources.ApplyResources(Me.chkMemberStatus, "chkMemberStatus")
        Me.chkMemberStatus.Name = "chkMemberStatus"
        Me.chkMemberStatus.UseVisualStyleBackColor = True
        '
        'chkEmpUserCode
        '
        resources.ApplyResources(Me.chkEmpUserCode, "chkEmpUserCode")
        Me.chkEmpUserCode.Name = "chkEmpUserCode"
        Me.chkEmpUserCode.UseVisualStyleBackColor = True
        '
        'chkCustType
        '
        resources.ApplyResources(Me.chkCustType, "chkCustType")
        Me.chkCustType.Name = "chkCustType"
        Me.chkCustType.UseVisualStyleBackColor = True
        '
        'chkContactGroup
        '
        resources.ApplyResources(Me.chkContactGroup, "chkContactGroup")
        Me.chkContactGroup.Name = "chkContactGroup"
        Me.chkContactGroup.UseVisualStyleBackColor = True
        '
        'btnExportForImport
        '
        resources.ApplyResources(Me.btnExportForImport, "btnExportForImport")
        Me.btnExportForImport.Name = "btnExportForImport"
        Me.btnExportForImport.UseVisualStyleBackColor = True
        '
        'btnUncheckedAll
        '
        resources.ApplyResources(Me.btnUncheckedAll, "btnUncheckedAll")
        Me.btnUncheckedAll.Name = "btnUncheckedAll"
        Me.btnUncheckedAll.UseVisualStyleBackColor = True
        '
        'btnCheckedAll
        '
        resources.ApplyResources(Me.btnCheckedAll, "btnCheckedAll")
        Me.btnCheckedAll.Name = "btnCheckedAll"
        Me.btnCheckedAll.UseVisualStyleBackColor = True
        '
        'chkPrepaid
        '
        resources.ApplyResources(Me.chkPrepaid, "chkPrepaid")
        Me.chkPrepaid.Name = "chkPrepaid"
        Me.chkPrepaid.UseVisualStyleBackColor = True
        '
        'chkRedeem
        '
        resources.ApplyResources(Me.chkRedeem, "chkRedeem")
        Me.chkRedeem.Name = "chkRedeem"
        Me.chkRedeem.UseVisualStyleBackColor = True
        '
        'btnExportSQLAcc
        '
        resources.ApplyResources(Me.btnExportSQLAcc, "btnExportSQLAcc")
        Me.btnExportSQLAcc.Name = "btnExportSQLAcc"
        Me.btnExportSQLAcc.UseVisualStyleBackColor = True
        '
        'chkNationality
        '
        resources.ApplyResources(Me.chkNationality, "chkNationality")
        Me.chkNationality.Name = "chkNationality"
        Me.chkNationality.UseVisualStyleBackColor = True
        '
        'chkCreditBalResetFre
        '
        resources.ApplyResources(Me.chkCreditBalResetFre, "chkCreditBalResetFre")
        Me.chkCreditBalResetFre.Name = "chkCreditBalResetFre"
        Me.chkCreditBalResetFre.UseVisualStyleBackColor = True
        '
        'chkRace
        '
        resources.ApplyResources(Me.chkRace, "chkRace")
        Me.chkRace.Name = "chkRace"
        Me.chkRace.UseVisualStyleBackColor = True
        '
        'chkCreditBalResetVal
        '
        resources.ApplyResources(Me.chkCreditBalResetVal, "chkCreditBalResetVal")
        Me.chkCreditBalResetVal.Name = "chkCreditBalResetVal"
        Me.chkCreditBalResetVal.UseVisualStyleBackColor = True
        '
        'chkMembershipFrom
        '
        resources.ApplyResources(Me.chkMembershipFrom, "chkMembershipFrom")
        Me.chkMembershipFrom.Name = "chkMembershipFrom"
        Me.chkMembershipFrom.UseVisualStyleBackColor = True
        '
        'chkMembershipTo
        '
        resources.ApplyResources(Me.chkMembershipTo, "chkMembershipTo")
        Me.chkMembershipTo.Name = "chkMembershipTo"
        Me.chkMembershipTo.UseVisualStyleBackColor = True
        '
        'chkBranch
        '
        resources.ApplyResources(Me.chkBranch, "chkBranch")
        Me.chkBranch.Name = "chkBranch"
        Me.chkBranch.UseVisualStyleBackColor = True
        '
        'chkGST
        '
        resources.ApplyResources(Me.chkGST, "chkGST")
        Me.chkGST.Name = "chkGST"
        Me.chkGST.UseVisualStyleBackColor = True
        '
        'chkUpline
        '
        resources.ApplyResources(Me.chkUpline, "chkUpline")
        Me.chkUpline.Name = "chkUpline"
        Me.chkUpline.UseVisualStyleBackColor = True
        '
        'chkRecommender
        '
        resources.ApplyResources(Me.chkRecommender, "chkRecommender")
        Me.chkRecommender.Name = "chkRecommender"
        Me.chkRecommender.UseVisualStyleBackColor = True
        '
        'chkReferrer
        '
        resources.ApplyResources(Me.chkReferrer, "chkReferrer")
        Me.chkReferrer.Name = "chkReferrer"
        Me.chkReferrer.UseVisualStyleBackColor = True
        '
        'chkSponsor
        '
        resources.ApplyResources(Me.chkSponsor, "chkSponsor")
        Me.chkSponsor.Name = "chkSponsor"
        Me.chkSponsor.UseVisualStyleBackColor = True
        '
        'chkIbo
        '
        resources.ApplyResources(Me.chkIbo, "chkIbo")
        Me.chkIbo.Name = "chkIbo"
        Me.chkIbo.UseVisualStyleBackColor = True
        '
        'frmContactPrinter3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkIbo)
        Me.Controls.Add(Me.chkSponsor)
        Me.Controls.Add(Me.chkReferrer)
        Me.Controls.Add(Me.chkRecommender)
        Me.Controls.Add(Me.chkUpline)
        Me.Controls.Add(Me.chkGST)
        Me.Controls.Add(Me.chkBranch)
        Me.Controls.Add(Me.chkMembershipTo)
        Me.Controls.Add(Me.chkMembershipFrom)
        Me.Controls.Add(Me.chkCreditBalResetVal)
        Me.Controls.Add(Me.chkRace)
        Me.Controls.Add(Me.chkCreditBalResetFre)
        Me.Controls.Add(Me.chkNationality)
        Me.Controls.Add(Me.btnExportSQLAcc)
        Me.Controls.Add(Me.chkRedeem)
        Me.Controls.Add(Me.chkPrepaid)
        Me.Controls.Add(Me.btnUncheckedAll)
        Me.Controls.Add(Me.btnCheckedAll)
        Me.Controls.Add(Me.btnExportForImport)
        Me.Controls.Add(Me.chkContactGroup)
        Me.Controls.Add(Me.chkCustType)
        Me.Controls.Add(Me.chkEmpUserCode)
        Me.Controls.Add(Me.chkMemberStatus)
        Me.Controls.Add(Me.chkMemberJoinDate)
        Me.Controls.Add(Me.chkMemberNo)
        Me.Controls.Add(Me.chkMemberCat)
        Me.Controls.Add(Me.chkStatus)
        Me.Controls.Add(Me.chkTerm)
        Me.Controls.Add(Me.chkPos)
        Me.Controls.Add(Me.chkWebAdd)
        Me.Controls.Add(Me.chkCountry)
        Me.Controls.Add(Me.chkSalutation)
        Me.Controls.Add(Me.chkLedgerAcc)
        Me.Controls.Add(Me.chkPIC)
        Me.Controls.Add(Me.chkAlternateEmail)
        Me.Controls.Add(Me.chkDOB)
        Me.Controls.Add(Me.chkInsertedOn)
        Me.Controls.Add(Me.chkGender)
        Me.Controls.Add(Me.chkAge)
        Me.Controls.Add(Me.chkCustomMemNo)
        Me.Controls.Add(Me.chkJobPosition)
        Me.Controls.Add(Me.chkJobCompany)
        Me.Controls.Add(Me.chkJobField)
        Me.Controls.Add(Me.chkPhone2)
        Me.Controls.Add(Me.chkRemark)
        Me.Controls.Add(Me.chkFax)
        Me.Controls.Add(Me.chkPhone3)
        Me.Controls.Add(Me.chkCity)
        Me.Controls.Add(Me.chkMobile)
        Me.Controls.Add(Me.chkEmail)
        Me.Controls.Add(Me.chkState)
        Me.Controls.Add(Me.chkName)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.chkPostcode)
        Me.Controls.Add(Me.chkAddress)
        Me.Controls.Add(Me.chkIC)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmContactPrinter3x"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkIC As System.Windows.Forms.CheckBox
    Friend WithEvents chkAddress As System.Windows.Forms.CheckBox
    Friend WithEvents chkPostcode As System.Windows.Forms.CheckBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents chkName As System.Windows.Forms.CheckBox
    Friend WithEvents chkCity As System.Windows.Forms.CheckBox
    Friend WithEvents chkMobile As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkState As System.Windows.Forms.CheckBox
    Friend WithEvents chkJobPosition As System.Windows.Forms.CheckBox
    Friend WithEvents chkJobCompany As System.Windows.Forms.CheckBox
    Friend WithEvents chkJobField As System.Windows.Forms.CheckBox
    Friend WithEvents chkPhone2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemark As System.Windows.Forms.CheckBox
    Friend WithEvents chkFax As System.Windows.Forms.CheckBox
    Friend WithEvents chkPhone3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomMemNo As System.Windows.Forms.CheckBox
    Friend WithEvents chkAge As System.Windows.Forms.CheckBox
    Friend WithEvents chkGender As System.Windows.Forms.CheckBox
    Friend WithEvents chkInsertedOn As System.Windows.Forms.CheckBox
    Friend WithEvents chkDOB As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlternateEmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkPIC As System.Windows.Forms.CheckBox
    Friend WithEvents chkLedgerAcc As System.Windows.Forms.CheckBox
    Friend WithEvents chkSalutation As System.Windows.Forms.CheckBox
    Friend WithEvents chkCountry As System.Windows.Forms.CheckBox
    Friend WithEvents chkWebAdd As System.Windows.Forms.CheckBox
    Friend WithEvents chkPos As System.Windows.Forms.CheckBox
    Friend WithEvents chkTerm As System.Windows.Forms.CheckBox
    Friend WithEvents chkStatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkMemberCat As System.Windows.Forms.CheckBox
    Friend WithEvents chkMemberNo As System.Windows.Forms.CheckBox
    Friend WithEvents chkMemberJoinDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkMemberStatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmpUserCode As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustType As System.Windows.Forms.CheckBox
    Friend WithEvents chkContactGroup As System.Windows.Forms.CheckBox
    Friend WithEvents btnExportForImport As System.Windows.Forms.Button
    Friend WithEvents btnUncheckedAll As System.Windows.Forms.Button
    Friend WithEvents btnCheckedAll As System.Windows.Forms.Button
    Friend WithEvents chkPrepaid As System.Windows.Forms.CheckBox
    Friend WithEvents chkRedeem As System.Windows.Forms.CheckBox
    Friend WithEvents btnExportSQLAcc As System.Windows.Forms.Button
    Friend WithEvents folderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkNationality As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreditBalResetFre As System.Windows.Forms.CheckBox
    Friend WithEvents chkRace As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreditBalResetVal As System.Windows.Forms.CheckBox
    Friend WithEvents chkMembershipFrom As System.Windows.Forms.CheckBox
    Friend WithEvents chkMembershipTo As System.Windows.Forms.CheckBox
    Friend WithEvents chkBranch As System.Windows.Forms.CheckBox
    Friend WithEvents chkGST As System.Windows.Forms.CheckBox
    Friend WithEvents chkUpline As System.Windows.Forms.CheckBox
    Friend WithEvents chkRecommender As System.Windows.Forms.CheckBox
    Friend WithEvents chkReferrer As System.Windows.Forms.CheckBox
    Friend WithEvents chkSponsor As System.Windows.Forms.CheckBox
    Friend WithEvents chkIbo As System.Windows.Forms.CheckBox
End Class
