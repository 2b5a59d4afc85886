<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStockValue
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStockValue))
        Me.gcStockValue = New DevExpress.XtraGrid.GridControl()
        Me.gvStockValue = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboFiscalYear = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOpenStock = New System.Windows.Forms.TextBox()
        Me.txtCloseStock = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtBalanceStock = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.gcStockValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvStockValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcStockValue
        '
        Me.gcStockValue.Location = New System.Drawing.Point(30, 139)
        Me.gcStockValue.MainView = Me.gvStockValue
        Me.gcStockValue.Name = "gcStockValue"
        Me.gcStockValue.Size = New System.Drawing.Size(682, 308)
        Me.gcStockValue.TabIndex = 0
        Me.gcStockValue.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvStockValue})
        '
        'gvStockValue
        '
        Me.gvStockValue.GridControl = Me.gcStockValue
        Me.gvStockValue.Name = "gvStockValue"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(307, 101)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(102, 32)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(36, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Fiscal Year"
        '
        'cboFiscalYear
        '
        Me.cboFiscalYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFiscalYear.FormattingEnabled = True
        Me.cboFiscalYear.Location = New System.Drawing.Point(130, 26)
        Me.cboFiscalYear.Name = "cboFiscalYear"
        Me.cboFiscalYear.Size = New System.Drawing.Size(121, 21)
        Me.cboFiscalYear.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Open Stock"
        '
        'txtOpenStock
        '
        Me.txtOpenStock.Location = New System.Drawing.Point(130, 53)
        Me.txtOpenStock.Name = "txtOpenStock"
        Me.txtOpenStock.ReadOnly = True
        Me.txtOpenStock.Size = New System.Drawing.Size(160, 20)
        Me.txtOpenStock.TabIndex = 5
        '
        'txtCloseStock
        '
        Me.txtCloseStock.Location = New System.Drawing.Point(130, 82)
        Me.txtCloseStock.Name = "txtCloseStock"
        Me.txtCloseStock.ReadOnly = True
        Me.txtCloseStock.Size = New System.Drawing.Size(160, 20)
        Me.txtCloseStock.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(36, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Close Stock"
        '
        'txtBalanceStock
        '
        Me.txtBalanceStock.Location = New System.Drawing.Point(130, 108)
        Me.txtBalanceStock.Name = "txtBalanceStock"
        Me.txtBalanceStock.ReadOnly = True
        Me.txtBalanceStock.Size = New System.Drawing.Size(160, 20)
        Me.txtBalanceStock.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(36, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Balance Stock"
        '
        'frmSTockValue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(749, 513)
        Me.Controls.Add(Me.txtBalanceStock)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtCloseStock)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtOpenStock)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboFiscalYear)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.gcStockValue)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSTockValue"
        Me.Text = "Stock Value"
        CType(Me.gcStockValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvStockValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gcStockValue As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvStockValue As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboFiscalYear As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOpenStock As System.Windows.Forms.TextBox
    Friend WithEvents txtCloseStock As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtBalanceStock As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
