<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegister3x))
        Me.txtSerialNo = New System.Windows.Forms.TextBox()
        Me.lblSerialNo = New System.Windows.Forms.Label()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.lblBMOlink = New System.Windows.Forms.LinkLabel()
        Me.btnRegisterViaEmail = New System.Windows.Forms.Button()
        Me.saveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.lbloptojobsheet = New System.Windows.Forms.Label()
        Me.btnPay = New System.Windows.Forms.Button()
        Me.lblPOSHD1920 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPhoneNo = New System.Windows.Forms.TextBox()
        Me.btnSubmitPhone = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnSubmitOTP = New System.Windows.Forms.Button()
        Me.txtOTP = New System.Windows.Forms.TextBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtSerialNo
        '
        resources.ApplyResources(Me.txtSerialNo, "txtSerialNo")
        Me.txtSerialNo.Name = "txtSerialNo"
        Me.txtSerialNo.ReadOnly = True
        '
        'lblSerialNo
        '
        resources.ApplyResources(Me.lblSerialNo, "lblSerialNo")
        Me.lblSerialNo.Name = "lblSerialNo"
        '
        'btnRegister
        '
        resources.ApplyResources(Me.btnRegister, "btnRegister")
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'lblBMOlink
        '
        resources.ApplyResources(Me.lblBMOlink, "lblBMOlink")
        Me.lblBMOlink.Name = "lblBMOlink"
        Me.lblBMOlink.TabStop = True
        '
        'btnRegisterViaEmail
        '
        resources.ApplyResources(Me.btnRegisterViaEmail, "btnRegisterViaEmail")
        Me.btnRegisterViaEmail.Name = "btnRegisterViaEmail"
        Me.btnRegisterViaEmail.UseVisualStyleBackColor = True
        '
        'lblServer
        '
        resources.ApplyResources(Me.lblServer, "lblServer")
        Me.lblServer.Name = "lblServer"
        '
        'lbloptojobsheet
        '
        resources.ApplyResources(Me.lbloptojobsheet, "lbloptojobsheet")
        Me.lbloptojobsheet.Name = "lbloptojobsheet"
        '
        'btnPay
        '
        resources.ApplyResources(Me.btnPay, "btnPay")
        Me.btnPay.Name = "btnPay"
        Me.btnPay.UseVisualStyleBackColor = True
        '
        'lblPOSHD1920
        '
        resources.ApplyResources(Me.lblPOSHD1920, "lblPOSHD1920")
        Me.lblPOSHD1920.Name = "lblPOSHD1920"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtPhoneNo
        '
        resources.ApplyResources(Me.txtPhoneNo, "txtPhoneNo")
        Me.txtPhoneNo.Name = "txtPhoneNo"
        '
        'btnSubmitPhone
        '
        resources.ApplyResources(Me.btnSubmitPhone, "btnSubmitPhone")
        Me.btnSubmitPhone.Name = "btnSubmitPhone"
        Me.btnSubmitPhone.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnSubmitOTP
        '
        resources.ApplyResources(Me.btnSubmitOTP, "btnSubmitOTP")
        Me.btnSubmitOTP.Name = "btnSubmitOTP"
        Me.btnSubmitOTP.UseVisualStyleBackColor = True
        '
        'txtOTP
        '
        resources.ApplyResources(Me.txtOTP, "txtOTP")
        Me.txtOTP.Name = "txtOTP"
        '
        'lblInfo
        '
        resources.ApplyResources(Me.lblInfo, "lblInfo")
        Me.lblInfo.Name = "lblInfo"
        '
        'frmRegister3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSubmitOTP)
        Me.Controls.Add(Me.txtOTP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSubmitPhone)
        Me.Controls.Add(Me.txtPhoneNo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPOSHD1920)
        Me.Controls.Add(Me.btnPay)
        Me.Controls.Add(Me.lbloptojobsheet)
        Me.Controls.Add(Me.lblServer)
        Me.Controls.Add(Me.btnRegisterViaEmail)
        Me.Controls.Add(Me.lblBMOlink)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.txtSerialNo)
        Me.Controls.Add(Me.lblSerialNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister3x"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents lblSerialNo As System.Windows.Forms.Label
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents lblBMOlink As System.Windows.Forms.LinkLabel
    Friend WithEvents btnRegisterViaEmail As System.Windows.Forms.Button
    Friend WithEvents saveFileDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents lbloptojobsheet As System.Windows.Forms.Label
    Friend WithEvents btnPay As System.Windows.Forms.Button
    Friend WithEvents lblPOSHD1920 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPhoneNo As System.Windows.Forms.TextBox
    Friend WithEvents btnSubmitPhone As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSubmitOTP As System.Windows.Forms.Button
    Friend WithEvents txtOTP As System.Windows.Forms.TextBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
End Class
