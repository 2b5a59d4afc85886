<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttendanceStation3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAttendanceStation3x))
        Me.dgwStationList = New System.Windows.Forms.DataGridView()
        Me.lblCurrentStation = New System.Windows.Forms.Label()
        Me.btnSetStation = New System.Windows.Forms.Button()
        Me.lblChooseStation = New System.Windows.Forms.Label()
        Me.lblStationValue = New System.Windows.Forms.Label()
        Me.txtLocName = New System.Windows.Forms.TextBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cboReaderSource = New System.Windows.Forms.ComboBox()
        Me.cboAttnType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnRemove = New System.Windows.Forms.Button()
        CType(Me.dgwStationList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwStationList
        '
        Me.dgwStationList.AllowUserToAddRows = False
        Me.dgwStationList.AllowUserToDeleteRows = False
        Me.dgwStationList.AllowUserToOrderColumns = True
        Me.dgwStationList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgwStationList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwStationList, "dgwStationList")
        Me.dgwStationList.Name = "dgwStationList"
        Me.dgwStationList.RowHeadersVisible = False
        '
        'lblCurrentStation
        '
        resources.ApplyResources(Me.lblCurrentStation, "lblCurrentStation")
        Me.lblCurrentStation.Name = "lblCurrentStation"
        '
        'btnSetStation
        '
        resources.ApplyResources(Me.btnSetStation, "btnSetStation")
        Me.btnSetStation.Name = "btnSetStation"
        Me.btnSetStation.UseVisualStyleBackColor = True
        '
        'lblChooseStation
        '
        resources.ApplyResources(Me.lblChooseStation, "lblChooseStation")
        Me.lblChooseStation.Name = "lblChooseStation"
        '
        'lblStationValue
        '
        resources.ApplyResources(Me.lblStationValue, "lblStationValue")
        Me.lblStationValue.Name = "lblStationValue"
        '
        'txtLocName
        '
        resources.ApplyResources(Me.txtLocName, "txtLocName")
        Me.txtLocName.Name = "txtLocName"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cboReaderSource
        '
        Me.cboReaderSource.FormattingEnabled = True
        Me.cboReaderSource.Items.AddRange(New Object() {resources.GetString("cboReaderSource.Items"), resources.GetString("cboReaderSource.Items1"), resources.GetString("cboReaderSource.Items2")})
        resources.ApplyResources(Me.cboReaderSource, "cboReaderSource")
        Me.cboReaderSource.Name = "cboReaderSource"
        '
        'cboAttnType
        '
        Me.cboAttnType.FormattingEnabled = True
        resources.ApplyResources(Me.cboAttnType, "cboAttnType")
        Me.cboAttnType.Name = "cboAttnType"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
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
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'frmAttendanceStation3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboAttnType)
        Me.Controls.Add(Me.cboReaderSource)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtLocName)
        Me.Controls.Add(Me.lblStationValue)
        Me.Controls.Add(Me.lblChooseStation)
        Me.Controls.Add(Me.btnSetStation)
        Me.Controls.Add(Me.lblCurrentStation)
        Me.Controls.Add(Me.dgwStationList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAttendanceStation3x"
        Me.TopMost = True
        CType(Me.dgwStationList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwStationList As System.Windows.Forms.DataGridView
    Friend WithEvents lblCurrentStation As System.Windows.Forms.Label
    Friend WithEvents btnSetStation As System.Windows.Forms.Button
    Friend WithEvents lblChooseStation As System.Windows.Forms.Label
    Friend WithEvents lblStationValue As System.Windows.Forms.Label
    Friend WithEvents txtLocName As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboReaderSource As System.Windows.Forms.ComboBox
    Friend WithEvents cboAttnType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
End Class
