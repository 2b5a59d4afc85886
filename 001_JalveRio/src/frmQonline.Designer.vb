<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQonline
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQonline))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gcQOnline = New DevExpress.XtraGrid.GridControl()
        Me.gvQOnline = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnUploadSchedule = New System.Windows.Forms.Button()
        Me.btnSend1SMS = New System.Windows.Forms.Button()
        Me.btnSendSMS = New System.Windows.Forms.Button()
        Me.btnDiscard = New System.Windows.Forms.Button()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.gcOffline = New DevExpress.XtraGrid.GridControl()
        Me.gvOffline = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcQOnline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvQOnline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcOffline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvOffline, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1119, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gcQOnline)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnUploadSchedule)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnSend1SMS)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnSendSMS)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnDiscard)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnSubmit)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnInsert)
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcOffline)
        Me.SplitContainer1.Size = New System.Drawing.Size(1119, 587)
        Me.SplitContainer1.SplitterDistance = 257
        Me.SplitContainer1.TabIndex = 1
        '
        'gcQOnline
        '
        Me.gcQOnline.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcQOnline.Location = New System.Drawing.Point(0, 0)
        Me.gcQOnline.MainView = Me.gvQOnline
        Me.gcQOnline.Name = "gcQOnline"
        Me.gcQOnline.Size = New System.Drawing.Size(1119, 257)
        Me.gcQOnline.TabIndex = 99
        Me.gcQOnline.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvQOnline})
        '
        'gvQOnline
        '
        Me.gvQOnline.GridControl = Me.gcQOnline
        Me.gvQOnline.IndicatorWidth = 35
        Me.gvQOnline.Name = "gvQOnline"
        Me.gvQOnline.OptionsView.ColumnAutoWidth = False
        Me.gvQOnline.OptionsView.ShowAutoFilterRow = True
        Me.gvQOnline.OptionsView.ShowFooter = True
        Me.gvQOnline.OptionsView.ShowGroupPanel = False
        '
        'btnUploadSchedule
        '
        Me.btnUploadSchedule.Location = New System.Drawing.Point(9, 164)
        Me.btnUploadSchedule.Name = "btnUploadSchedule"
        Me.btnUploadSchedule.Size = New System.Drawing.Size(80, 42)
        Me.btnUploadSchedule.TabIndex = 106
        Me.btnUploadSchedule.Text = "Upload Schedule"
        Me.btnUploadSchedule.UseVisualStyleBackColor = True
        Me.btnUploadSchedule.Visible = False
        '
        'btnSend1SMS
        '
        Me.btnSend1SMS.Location = New System.Drawing.Point(9, 116)
        Me.btnSend1SMS.Name = "btnSend1SMS"
        Me.btnSend1SMS.Size = New System.Drawing.Size(80, 42)
        Me.btnSend1SMS.TabIndex = 105
        Me.btnSend1SMS.Text = "Send SMS"
        Me.btnSend1SMS.UseVisualStyleBackColor = True
        '
        'btnSendSMS
        '
        Me.btnSendSMS.Location = New System.Drawing.Point(8, 227)
        Me.btnSendSMS.Name = "btnSendSMS"
        Me.btnSendSMS.Size = New System.Drawing.Size(80, 42)
        Me.btnSendSMS.TabIndex = 104
        Me.btnSendSMS.Text = "Send SMS Test"
        Me.btnSendSMS.UseVisualStyleBackColor = True
        Me.btnSendSMS.Visible = False
        '
        'btnDiscard
        '
        Me.btnDiscard.Location = New System.Drawing.Point(9, 68)
        Me.btnDiscard.Name = "btnDiscard"
        Me.btnDiscard.Size = New System.Drawing.Size(80, 42)
        Me.btnDiscard.TabIndex = 103
        Me.btnDiscard.Text = "Delete"
        Me.btnDiscard.UseVisualStyleBackColor = True
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(9, 275)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(80, 42)
        Me.btnSubmit.TabIndex = 102
        Me.btnSubmit.Text = "Apply"
        Me.btnSubmit.UseVisualStyleBackColor = True
        Me.btnSubmit.Visible = False
        '
        'btnInsert
        '
        Me.btnInsert.Location = New System.Drawing.Point(9, 20)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(80, 42)
        Me.btnInsert.TabIndex = 100
        Me.btnInsert.Text = "Insert >>"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'gcOffline
        '
        Me.gcOffline.Dock = System.Windows.Forms.DockStyle.Right
        Me.gcOffline.Location = New System.Drawing.Point(94, 0)
        Me.gcOffline.MainView = Me.gvOffline
        Me.gcOffline.Name = "gcOffline"
        Me.gcOffline.Size = New System.Drawing.Size(1025, 326)
        Me.gcOffline.TabIndex = 99
        Me.gcOffline.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvOffline})
        '
        'gvOffline
        '
        Me.gvOffline.GridControl = Me.gcOffline
        Me.gvOffline.IndicatorWidth = 35
        Me.gvOffline.Name = "gvOffline"
        Me.gvOffline.OptionsSelection.CheckBoxSelectorColumnWidth = 50
        Me.gvOffline.OptionsSelection.MultiSelect = True
        Me.gvOffline.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvOffline.OptionsView.ColumnAutoWidth = False
        Me.gvOffline.OptionsView.ShowAutoFilterRow = True
        Me.gvOffline.OptionsView.ShowFooter = True
        Me.gvOffline.OptionsView.ShowGroupPanel = False
        '
        'frmQonline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1119, 611)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmQonline"
        Me.Text = "Queue List"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcQOnline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvQOnline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcOffline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvOffline, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcQOnline As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvQOnline As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcOffline As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvOffline As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnDiscard As System.Windows.Forms.Button
    Friend WithEvents btnSendSMS As System.Windows.Forms.Button
    Friend WithEvents btnSend1SMS As System.Windows.Forms.Button
    Friend WithEvents btnUploadSchedule As System.Windows.Forms.Button
End Class
