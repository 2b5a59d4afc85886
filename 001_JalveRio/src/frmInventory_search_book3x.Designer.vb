<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInventory_search_book3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInventory_search_book3x))
        Me.grpProp_book = New System.Windows.Forms.GroupBox()
        Me.book_txtExcerpt = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.book_txtDesc = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.book_cboLang = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.book_nuYear = New System.Windows.Forms.NumericUpDown()
        Me.book_cboPublisher = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.book_txtCoAuthor = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.book_txtAuthor = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.grpProp_book.SuspendLayout()
        CType(Me.book_nuYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpProp_book
        '
        Me.grpProp_book.Controls.Add(Me.book_txtExcerpt)
        Me.grpProp_book.Controls.Add(Me.Label52)
        Me.grpProp_book.Controls.Add(Me.book_txtDesc)
        Me.grpProp_book.Controls.Add(Me.Label51)
        Me.grpProp_book.Controls.Add(Me.book_cboLang)
        Me.grpProp_book.Controls.Add(Me.Label50)
        Me.grpProp_book.Controls.Add(Me.Label49)
        Me.grpProp_book.Controls.Add(Me.book_nuYear)
        Me.grpProp_book.Controls.Add(Me.book_cboPublisher)
        Me.grpProp_book.Controls.Add(Me.Label48)
        Me.grpProp_book.Controls.Add(Me.book_txtCoAuthor)
        Me.grpProp_book.Controls.Add(Me.Label47)
        Me.grpProp_book.Controls.Add(Me.book_txtAuthor)
        Me.grpProp_book.Controls.Add(Me.Label44)
        resources.ApplyResources(Me.grpProp_book, "grpProp_book")
        Me.grpProp_book.Name = "grpProp_book"
        Me.grpProp_book.TabStop = False
        '
        'book_txtExcerpt
        '
        resources.ApplyResources(Me.book_txtExcerpt, "book_txtExcerpt")
        Me.book_txtExcerpt.Name = "book_txtExcerpt"
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'book_txtDesc
        '
        resources.ApplyResources(Me.book_txtDesc, "book_txtDesc")
        Me.book_txtDesc.Name = "book_txtDesc"
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'book_cboLang
        '
        Me.book_cboLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.book_cboLang, "book_cboLang")
        Me.book_cboLang.FormattingEnabled = True
        Me.book_cboLang.Name = "book_cboLang"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'book_nuYear
        '
        resources.ApplyResources(Me.book_nuYear, "book_nuYear")
        Me.book_nuYear.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.book_nuYear.Minimum = New Decimal(New Integer() {2, 0, 0, -2147483648})
        Me.book_nuYear.Name = "book_nuYear"
        '
        'book_cboPublisher
        '
        Me.book_cboPublisher.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.book_cboPublisher, "book_cboPublisher")
        Me.book_cboPublisher.FormattingEnabled = True
        Me.book_cboPublisher.Name = "book_cboPublisher"
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'book_txtCoAuthor
        '
        resources.ApplyResources(Me.book_txtCoAuthor, "book_txtCoAuthor")
        Me.book_txtCoAuthor.Name = "book_txtCoAuthor"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'book_txtAuthor
        '
        resources.ApplyResources(Me.book_txtAuthor, "book_txtAuthor")
        Me.book_txtAuthor.Name = "book_txtAuthor"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'btnCancel
        '
        Me.btnCancel.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Image = My.Resources.Resources.remove_event32
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Image = My.Resources.Resources.Preview
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'frmInventory_search_book3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.grpProp_book)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInventory_search_book3x"
        Me.TopMost = True
        Me.grpProp_book.ResumeLayout(False)
        Me.grpProp_book.PerformLayout()
        CType(Me.book_nuYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpProp_book As System.Windows.Forms.GroupBox
    Friend WithEvents book_txtExcerpt As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents book_txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents book_cboLang As System.Windows.Forms.ComboBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents book_nuYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents book_cboPublisher As System.Windows.Forms.ComboBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents book_txtCoAuthor As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents book_txtAuthor As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
