' Stands in for the DevExpress in-place combo / look-up editors of a grid cell: a DataGridView text column that shows
' the repository item's display text and edits through a drop-down list of its items (or look-up rows).
Imports System.Windows.Forms
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>A grid column whose cells show and edit values through a list repository item.</summary>
    Public Class RepositoryItemGridColumn
        Inherits DataGridViewTextBoxColumn

        Public Sub New()
            CellTemplate = New RepositoryItemGridCell()
        End Sub

        Public Sub New(ByVal item As RepositoryItem)
            CellTemplate = New RepositoryItemGridCell() With {.Item = item}
        End Sub
    End Class

    ''' <summary>A cell that carries its repository item (so a cell cloned into another grid keeps it).</summary>
    Public Class RepositoryItemGridCell
        Inherits DataGridViewTextBoxCell

        Public Property Item As RepositoryItem

        Public Overrides Function Clone() As Object
            Dim c As RepositoryItemGridCell = DirectCast(MyBase.Clone(), RepositoryItemGridCell)
            c.Item = Item
            Return c
        End Function

        Public Overrides ReadOnly Property EditType As Type
            Get
                Return GetType(RepositoryItemEditingControl)
            End Get
        End Property

        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle,
                                                       ByVal valueTypeConverter As System.ComponentModel.TypeConverter,
                                                       ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter,
                                                       ByVal context As DataGridViewDataErrorContexts) As Object
            If Item Is Nothing Then Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
            Return Item.GetDisplayText(value)
        End Function

        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle,
                                                      ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter,
                                                      ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object
            If Item Is Nothing Then Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
            Dim v As Object = Item.ParseEditText(CStr(If(formattedValue, "")), Value)
            Return If(v, DBNull.Value)
        End Function

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            ' The text-box cell's own set-up is skipped: under Mono it would put its text box in place of this editor.
            Dim ctl As RepositoryItemEditingControl = TryCast(DataGridView.EditingControl, RepositoryItemEditingControl)
            If ctl Is Nothing OrElse Item Is Nothing Then
                MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
                Return
            End If
            ctl.EditingControlDataGridView = DataGridView
            ctl.ApplyCellStyleToEditingControl(dataGridViewCellStyle)
            ctl.Fill(Item, CStr(If(initialFormattedValue, "")))
        End Sub
    End Class

    ''' <summary>The drop-down list that edits a RepositoryItemGridCell.</summary>
    Public Class RepositoryItemEditingControl
        Inherits ComboBox
        Implements IDataGridViewEditingControl

        Private m_grid As DataGridView
        Private m_changed As Boolean
        Private m_row As Integer

        Friend Sub Fill(ByVal item As RepositoryItem, ByVal text As String)
            Items.Clear()
            For Each s As String In item.GetEditList()
                Items.Add(s)
            Next
            Dim ri As RepositoryItemButtonEdit = TryCast(item, RepositoryItemButtonEdit)
            DropDownStyle = If(ri IsNot Nothing AndAlso ri.TextEditStyle <> DevExpress.XtraEditors.Controls.TextEditStyles.Standard,
                               ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            If DropDownStyle = ComboBoxStyle.DropDownList Then
                SelectedIndex = Items.IndexOf(text)
            Else
                Me.Text = text
            End If
            m_changed = False
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            NotifyChange()
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            NotifyChange()
        End Sub

        Private Sub NotifyChange()
            m_changed = True
            If m_grid IsNot Nothing Then m_grid.NotifyCurrentCellDirty(True)
        End Sub

        Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return m_grid
            End Get
            Set(ByVal value As DataGridView)
                m_grid = value
            End Set
        End Property

        Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                Text = CStr(If(value, ""))
            End Set
        End Property

        Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return m_row
            End Get
            Set(ByVal value As Integer)
                m_row = value
            End Set
        End Property

        Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return m_changed
            End Get
            Set(ByVal value As Boolean)
                m_changed = value
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Cursors.Default
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = dataGridViewCellStyle.Font
            ForeColor = dataGridViewCellStyle.ForeColor
            BackColor = dataGridViewCellStyle.BackColor
        End Sub

        Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.Left, Keys.Right
                    Return True
                Case Keys.F4
                    Return True
            End Select
            Return Not dataGridViewWantsInputKey
        End Function

        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Text
        End Function

        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            If selectAll AndAlso DropDownStyle = ComboBoxStyle.DropDown Then Me.SelectAll()
        End Sub
    End Class

End Namespace
