<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJobSheetDesign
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJobSheetDesign))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pJS = New System.Windows.Forms.Panel()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnBgImg = New System.Windows.Forms.Button()
        Me.grpCompulsary = New System.Windows.Forms.GroupBox()
        Me.btnMembershipEnd = New System.Windows.Forms.Button()
        Me.btnMembershipStart = New System.Windows.Forms.Button()
        Me.btnPrepaidCredit = New System.Windows.Forms.Button()
        Me.btnCustomerName = New System.Windows.Forms.Button()
        Me.btnJsDate = New System.Windows.Forms.Button()
        Me.btnJsNo = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnVehicleRegNo = New System.Windows.Forms.Button()
        Me.btnLabel = New System.Windows.Forms.Button()
        Me.btnTextBox = New System.Windows.Forms.Button()
        Me.btnChk = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.grpCompulsary.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pJS)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnOpen)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnBgImg)
        Me.SplitContainer1.Panel2.Controls.Add(Me.grpCompulsary)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnSave)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PropertyGrid1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Size = New System.Drawing.Size(872, 615)
        Me.SplitContainer1.SplitterDistance = 607
        Me.SplitContainer1.TabIndex = 0
        '
        'pJS
        '
        Me.pJS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pJS.Location = New System.Drawing.Point(0, 0)
        Me.pJS.Name = "pJS"
        Me.pJS.Size = New System.Drawing.Size(607, 615)
        Me.pJS.TabIndex = 4
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(129, 293)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(120, 40)
        Me.btnOpen.TabIndex = 5
        Me.btnOpen.Text = "Open"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnBgImg
        '
        Me.btnBgImg.Location = New System.Drawing.Point(9, 293)
        Me.btnBgImg.Name = "btnBgImg"
        Me.btnBgImg.Size = New System.Drawing.Size(120, 40)
        Me.btnBgImg.TabIndex = 4
        Me.btnBgImg.Text = "Background Image"
        Me.btnBgImg.UseVisualStyleBackColor = True
        '
        'grpCompulsary
        '
        Me.grpCompulsary.Controls.Add(Me.btnVehicleRegNo)
        Me.grpCompulsary.Controls.Add(Me.btnMembershipEnd)
        Me.grpCompulsary.Controls.Add(Me.btnMembershipStart)
        Me.grpCompulsary.Controls.Add(Me.btnPrepaidCredit)
        Me.grpCompulsary.Controls.Add(Me.btnCustomerName)
        Me.grpCompulsary.Controls.Add(Me.btnJsDate)
        Me.grpCompulsary.Controls.Add(Me.btnJsNo)
        Me.grpCompulsary.Location = New System.Drawing.Point(3, 13)
        Me.grpCompulsary.Name = "grpCompulsary"
        Me.grpCompulsary.Size = New System.Drawing.Size(246, 164)
        Me.grpCompulsary.TabIndex = 3
        Me.grpCompulsary.TabStop = False
        Me.grpCompulsary.Text = "Fixed Data Field"
        '
        'btnMembershipEnd
        '
        Me.btnMembershipEnd.BackColor = System.Drawing.Color.White
        Me.btnMembershipEnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMembershipEnd.Location = New System.Drawing.Point(122, 91)
        Me.btnMembershipEnd.Name = "btnMembershipEnd"
        Me.btnMembershipEnd.Size = New System.Drawing.Size(110, 30)
        Me.btnMembershipEnd.TabIndex = 9
        Me.btnMembershipEnd.Text = "Membership End"
        Me.btnMembershipEnd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMembershipEnd.UseVisualStyleBackColor = False
        '
        'btnMembershipStart
        '
        Me.btnMembershipStart.BackColor = System.Drawing.Color.White
        Me.btnMembershipStart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMembershipStart.Location = New System.Drawing.Point(6, 91)
        Me.btnMembershipStart.Name = "btnMembershipStart"
        Me.btnMembershipStart.Size = New System.Drawing.Size(110, 30)
        Me.btnMembershipStart.TabIndex = 8
        Me.btnMembershipStart.Text = "Membership Start"
        Me.btnMembershipStart.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMembershipStart.UseVisualStyleBackColor = False
        '
        'btnPrepaidCredit
        '
        Me.btnPrepaidCredit.BackColor = System.Drawing.Color.White
        Me.btnPrepaidCredit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrepaidCredit.Image = CType(resources.GetObject("btnPrepaidCredit.Image"), System.Drawing.Image)
        Me.btnPrepaidCredit.Location = New System.Drawing.Point(123, 55)
        Me.btnPrepaidCredit.Name = "btnPrepaidCredit"
        Me.btnPrepaidCredit.Size = New System.Drawing.Size(110, 30)
        Me.btnPrepaidCredit.TabIndex = 7
        Me.btnPrepaidCredit.Text = "Prepaid Credit"
        Me.btnPrepaidCredit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPrepaidCredit.UseVisualStyleBackColor = False
        '
        'btnCustomerName
        '
        Me.btnCustomerName.BackColor = System.Drawing.Color.White
        Me.btnCustomerName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCustomerName.Image = CType(resources.GetObject("btnCustomerName.Image"), System.Drawing.Image)
        Me.btnCustomerName.Location = New System.Drawing.Point(123, 19)
        Me.btnCustomerName.Name = "btnCustomerName"
        Me.btnCustomerName.Size = New System.Drawing.Size(110, 30)
        Me.btnCustomerName.TabIndex = 6
        Me.btnCustomerName.Text = "Customer"
        Me.btnCustomerName.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCustomerName.UseVisualStyleBackColor = False
        '
        'btnJsDate
        '
        Me.btnJsDate.BackColor = System.Drawing.Color.White
        Me.btnJsDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnJsDate.Image = CType(resources.GetObject("btnJsDate.Image"), System.Drawing.Image)
        Me.btnJsDate.Location = New System.Drawing.Point(6, 55)
        Me.btnJsDate.Name = "btnJsDate"
        Me.btnJsDate.Size = New System.Drawing.Size(110, 30)
        Me.btnJsDate.TabIndex = 5
        Me.btnJsDate.Text = "JobSheet Date"
        Me.btnJsDate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnJsDate.UseVisualStyleBackColor = False
        '
        'btnJsNo
        '
        Me.btnJsNo.BackColor = System.Drawing.Color.White
        Me.btnJsNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnJsNo.Image = CType(resources.GetObject("btnJsNo.Image"), System.Drawing.Image)
        Me.btnJsNo.Location = New System.Drawing.Point(6, 19)
        Me.btnJsNo.Name = "btnJsNo"
        Me.btnJsNo.Size = New System.Drawing.Size(110, 30)
        Me.btnJsNo.TabIndex = 4
        Me.btnJsNo.Text = "JobSheet No"
        Me.btnJsNo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnJsNo.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(129, 339)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(120, 40)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Location = New System.Drawing.Point(3, 385)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(255, 225)
        Me.PropertyGrid1.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnLabel)
        Me.GroupBox1.Controls.Add(Me.btnTextBox)
        Me.GroupBox1.Controls.Add(Me.btnChk)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 183)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(246, 93)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tools"
        '
        'btnVehicleRegNo
        '
        Me.btnVehicleRegNo.BackColor = System.Drawing.Color.White
        Me.btnVehicleRegNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVehicleRegNo.Image = CType(resources.GetObject("btnVehicleRegNo.Image"), System.Drawing.Image)
        Me.btnVehicleRegNo.Location = New System.Drawing.Point(6, 127)
        Me.btnVehicleRegNo.Name = "btnVehicleRegNo"
        Me.btnVehicleRegNo.Size = New System.Drawing.Size(110, 30)
        Me.btnVehicleRegNo.TabIndex = 5
        Me.btnVehicleRegNo.Text = "Reg No"
        Me.btnVehicleRegNo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnVehicleRegNo.UseVisualStyleBackColor = False
        '
        'btnLabel
        '
        Me.btnLabel.BackColor = System.Drawing.Color.White
        Me.btnLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLabel.Image = CType(resources.GetObject("btnLabel.Image"), System.Drawing.Image)
        Me.btnLabel.Location = New System.Drawing.Point(6, 19)
        Me.btnLabel.Name = "btnLabel"
        Me.btnLabel.Size = New System.Drawing.Size(110, 30)
        Me.btnLabel.TabIndex = 4
        Me.btnLabel.Text = "Label"
        Me.btnLabel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLabel.UseVisualStyleBackColor = False
        '
        'btnTextBox
        '
        Me.btnTextBox.BackColor = System.Drawing.Color.White
        Me.btnTextBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTextBox.Image = CType(resources.GetObject("btnTextBox.Image"), System.Drawing.Image)
        Me.btnTextBox.Location = New System.Drawing.Point(6, 55)
        Me.btnTextBox.Name = "btnTextBox"
        Me.btnTextBox.Size = New System.Drawing.Size(110, 30)
        Me.btnTextBox.TabIndex = 3
        Me.btnTextBox.Text = "Text Box"
        Me.btnTextBox.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnTextBox.UseVisualStyleBackColor = False
        '
        'btnChk
        '
        Me.btnChk.BackColor = System.Drawing.Color.White
        Me.btnChk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChk.Image = CType(resources.GetObject("btnChk.Image"), System.Drawing.Image)
        Me.btnChk.Location = New System.Drawing.Point(123, 19)
        Me.btnChk.Name = "btnChk"
        Me.btnChk.Size = New System.Drawing.Size(110, 30)
        Me.btnChk.TabIndex = 2
        Me.btnChk.Text = "Check Box"
        Me.btnChk.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnChk.UseVisualStyleBackColor = False
        '
        'frmJobSheetDesign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(872, 615)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmJobSheetDesign"
        Me.Text = "JobSheet Designer"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.grpCompulsary.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents btnTextBox As System.Windows.Forms.Button
    Friend WithEvents btnChk As System.Windows.Forms.Button
    Friend WithEvents pJS As System.Windows.Forms.Panel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents grpCompulsary As System.Windows.Forms.GroupBox
    Friend WithEvents btnLabel As System.Windows.Forms.Button
    Friend WithEvents btnJsNo As System.Windows.Forms.Button
    Friend WithEvents btnJsDate As System.Windows.Forms.Button
    Friend WithEvents btnBgImg As System.Windows.Forms.Button
    Friend WithEvents btnCustomerName As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnVehicleRegNo As System.Windows.Forms.Button
    Friend WithEvents btnMembershipEnd As System.Windows.Forms.Button
    Friend WithEvents btnMembershipStart As System.Windows.Forms.Button
    Friend WithEvents btnPrepaidCredit As System.Windows.Forms.Button
End Class
