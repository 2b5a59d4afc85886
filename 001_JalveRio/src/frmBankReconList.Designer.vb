<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBankReconList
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
        Me.gcBankReconList = New DevExpress.XtraGrid.GridControl()
        Me.gvBankReconList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        CType(Me.gcBankReconList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvBankReconList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcBankReconList
        '
        Me.gcBankReconList.Location = New System.Drawing.Point(29, 78)
        Me.gcBankReconList.MainView = Me.gvBankReconList
        Me.gcBankReconList.Name = "gcBankReconList"
        Me.gcBankReconList.Size = New System.Drawing.Size(871, 437)
        Me.gcBankReconList.TabIndex = 0
        Me.gcBankReconList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvBankReconList})
        '
        'gvBankReconList
        '
        Me.gvBankReconList.GridControl = Me.gcBankReconList
        Me.gvBankReconList.Name = "gvBankReconList"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(730, 12)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(82, 51)
        Me.btnRefresh.TabIndex = 11
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(818, 12)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(82, 51)
        Me.btnOpen.TabIndex = 12
        Me.btnOpen.Text = "Open"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'frmBankReconList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 552)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.gcBankReconList)
        Me.Name = "frmBankReconList"
        Me.ShowIcon = False
        Me.Text = "Bank Recon List"
        CType(Me.gcBankReconList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvBankReconList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcBankReconList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvBankReconList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
End Class
