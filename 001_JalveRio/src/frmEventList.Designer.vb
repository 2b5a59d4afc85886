<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEventList))
        Me.btnDailyList = New System.Windows.Forms.Button()
        Me.btnCalendar = New System.Windows.Forms.Button()
        Me.BtnSaveEvents = New System.Windows.Forms.Button()
        Me.gcAppointment = New DevExpress.XtraGrid.GridControl()
        Me.gvAppointment = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.scEventList = New System.Windows.Forms.SplitContainer()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnEditEvent = New System.Windows.Forms.Button()
        Me.btnGetQR = New System.Windows.Forms.Button()
        CType(Me.gcAppointment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAppointment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scEventList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scEventList.Panel1.SuspendLayout()
        Me.scEventList.Panel2.SuspendLayout()
        Me.scEventList.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDailyList
        '
        Me.btnDailyList.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDailyList.Location = New System.Drawing.Point(682, 28)
        Me.btnDailyList.Name = "btnDailyList"
        Me.btnDailyList.Size = New System.Drawing.Size(85, 32)
        Me.btnDailyList.TabIndex = 169
        Me.btnDailyList.Text = "Daily List"
        Me.btnDailyList.UseVisualStyleBackColor = True
        Me.btnDailyList.Visible = False
        '
        'btnCalendar
        '
        Me.btnCalendar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCalendar.Location = New System.Drawing.Point(773, 28)
        Me.btnCalendar.Name = "btnCalendar"
        Me.btnCalendar.Size = New System.Drawing.Size(85, 32)
        Me.btnCalendar.TabIndex = 168
        Me.btnCalendar.Text = "Calendar"
        Me.btnCalendar.UseVisualStyleBackColor = True
        '
        'BtnSaveEvents
        '
        Me.BtnSaveEvents.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnSaveEvents.Location = New System.Drawing.Point(861, 28)
        Me.BtnSaveEvents.Name = "BtnSaveEvents"
        Me.BtnSaveEvents.Size = New System.Drawing.Size(85, 32)
        Me.BtnSaveEvents.TabIndex = 167
        Me.BtnSaveEvents.Text = "Save"
        Me.BtnSaveEvents.UseVisualStyleBackColor = True
        '
        'gcAppointment
        '
        Me.gcAppointment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcAppointment.Location = New System.Drawing.Point(0, 0)
        Me.gcAppointment.MainView = Me.gvAppointment
        Me.gcAppointment.Name = "gcAppointment"
        Me.gcAppointment.Size = New System.Drawing.Size(984, 473)
        Me.gcAppointment.TabIndex = 166
        Me.gcAppointment.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAppointment})
        '
        'gvAppointment
        '
        Me.gvAppointment.GridControl = Me.gcAppointment
        Me.gvAppointment.IndicatorWidth = 35
        Me.gvAppointment.Name = "gvAppointment"
        Me.gvAppointment.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvAppointment.OptionsSelection.InvertSelection = True
        Me.gvAppointment.OptionsSelection.MultiSelect = True
        Me.gvAppointment.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvAppointment.OptionsView.ShowAutoFilterRow = True
        Me.gvAppointment.OptionsView.ShowGroupPanel = False
        '
        'scEventList
        '
        Me.scEventList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scEventList.Location = New System.Drawing.Point(0, 0)
        Me.scEventList.Name = "scEventList"
        Me.scEventList.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scEventList.Panel1
        '
        Me.scEventList.Panel1.Controls.Add(Me.btnRefresh)
        Me.scEventList.Panel1.Controls.Add(Me.btnEditEvent)
        Me.scEventList.Panel1.Controls.Add(Me.btnGetQR)
        Me.scEventList.Panel1.Controls.Add(Me.BtnSaveEvents)
        Me.scEventList.Panel1.Controls.Add(Me.btnDailyList)
        Me.scEventList.Panel1.Controls.Add(Me.btnCalendar)
        '
        'scEventList.Panel2
        '
        Me.scEventList.Panel2.Controls.Add(Me.gcAppointment)
        Me.scEventList.Size = New System.Drawing.Size(984, 561)
        Me.scEventList.SplitterDistance = 84
        Me.scEventList.TabIndex = 170
        '
        'btnRefresh
        '
        Me.btnRefresh.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRefresh.Location = New System.Drawing.Point(409, 28)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(85, 32)
        Me.btnRefresh.TabIndex = 172
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnEditEvent
        '
        Me.btnEditEvent.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnEditEvent.Location = New System.Drawing.Point(591, 28)
        Me.btnEditEvent.Name = "btnEditEvent"
        Me.btnEditEvent.Size = New System.Drawing.Size(85, 32)
        Me.btnEditEvent.TabIndex = 171
        Me.btnEditEvent.Text = "Edit Event"
        Me.btnEditEvent.UseVisualStyleBackColor = True
        '
        'btnGetQR
        '
        Me.btnGetQR.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnGetQR.Location = New System.Drawing.Point(500, 28)
        Me.btnGetQR.Name = "btnGetQR"
        Me.btnGetQR.Size = New System.Drawing.Size(85, 32)
        Me.btnGetQR.TabIndex = 170
        Me.btnGetQR.Text = "Get QR"
        Me.btnGetQR.UseVisualStyleBackColor = True
        '
        'frmEventList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 561)
        Me.Controls.Add(Me.scEventList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEventList"
        Me.Text = "Event List"
        CType(Me.gcAppointment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAppointment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEventList.Panel1.ResumeLayout(False)
        Me.scEventList.Panel2.ResumeLayout(False)
        CType(Me.scEventList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEventList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDailyList As System.Windows.Forms.Button
    Friend WithEvents btnCalendar As System.Windows.Forms.Button
    Friend WithEvents BtnSaveEvents As System.Windows.Forms.Button
    Friend WithEvents gcAppointment As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvAppointment As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents scEventList As SplitContainer
    Friend WithEvents btnGetQR As Button
    Friend WithEvents btnEditEvent As Button
    Friend WithEvents btnRefresh As Button
End Class
