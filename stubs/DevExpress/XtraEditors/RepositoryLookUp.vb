' Stands in for the DevExpress look-up repository items (LookUpEdit, GridLookUpEdit, CheckedComboBoxEdit settings):
' a key column (ValueMember) and a shown column (DisplayMember) of a DataSource.
Imports System.Collections
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors.Repository

    Public Class RepositoryItemLookUpEditBase
        Inherits RepositoryItemPopupBaseAutoSearchEdit

        Private m_dataSource As Object
        Private m_display As String = ""
        Private m_value As String = ""

        Public Property PopupWidth As Integer
        Public Property AcceptEditorTextAsNewValue As DefaultBoolean = DefaultBoolean.Default
        Public Property PopupFilterMode As PopupFilterMode = PopupFilterMode.Default

        Public Event ProcessNewValue As ProcessNewValueEventHandler

        Public Property DataSource As Object
            Get
                Return m_dataSource
            End Get
            Set(ByVal value As Object)
                m_dataSource = value
                ResetKeyIndex()
                OnPropertiesChanged()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return m_display
            End Get
            Set(ByVal value As String)
                m_display = If(value, "")
                OnPropertiesChanged()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return m_value
            End Get
            Set(ByVal value As String)
                m_value = If(value, "")
                ResetKeyIndex()
                OnPropertiesChanged()
            End Set
        End Property

        ''' <summary>True when typed text that matches no row is kept as the value.</summary>
        Public ReadOnly Property AcceptsText As Boolean
            Get
                Return AcceptEditorTextAsNewValue = DefaultBoolean.True
            End Get
        End Property

        ''' <summary>The rows of the data source.</summary>
        Public Function GetRows() As IList
            Return ListSource.GetList(m_dataSource)
        End Function

        ' Key text -> first row with that key; built on demand, dropped when the source or its rows change
        ' (display texts are looked up for every shown grid cell).
        Private m_keyIndex As Dictionary(Of String, Object)
        Private m_watched As System.ComponentModel.IBindingList

        Private Sub ResetKeyIndex()
            m_keyIndex = Nothing
        End Sub

        Private Sub OnListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
            m_keyIndex = Nothing
        End Sub

        ''' <summary>The row whose ValueMember equals the key, or Nothing.</summary>
        Public Function GetRowByKeyValue(ByVal keyValue As Object) As Object
            If keyValue Is Nothing OrElse IsDBNull(keyValue) Then Return Nothing
            If m_keyIndex Is Nothing Then
                Dim rows As IList = GetRows()
                Dim bl As System.ComponentModel.IBindingList = TryCast(rows, System.ComponentModel.IBindingList)
                If bl IsNot m_watched Then
                    If m_watched IsNot Nothing Then RemoveHandler m_watched.ListChanged, AddressOf OnListChanged
                    m_watched = bl
                    If bl IsNot Nothing Then AddHandler bl.ListChanged, AddressOf OnListChanged
                End If
                Dim idx As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For Each row As Object In rows
                    Dim k As Object = ListSource.GetFieldValue(row, m_value)
                    If k Is Nothing OrElse IsDBNull(k) Then Continue For
                    If Not idx.ContainsKey(k.ToString()) Then idx.Add(k.ToString(), row)
                Next
                m_keyIndex = idx
            End If
            Dim found As Object = Nothing
            m_keyIndex.TryGetValue(keyValue.ToString(), found)
            Return found
        End Function

        ''' <summary>The key of the row whose DisplayMember equals the text, or Nothing.</summary>
        Public Function GetKeyValueByDisplayText(ByVal text As String) As Object
            If String.IsNullOrEmpty(text) Then Return Nothing
            Dim i As Integer = ListSource.FindRowIndex(m_dataSource, DisplayField, text)
            If i < 0 Then Return Nothing
            Return ListSource.GetFieldValue(GetRows()(i), m_value)
        End Function

        ''' <summary>The field shown in the edit box (DisplayMember, else ValueMember).</summary>
        Public ReadOnly Property DisplayField As String
            Get
                If m_display <> "" Then Return m_display
                Return m_value
            End Get
        End Property

        Public Overrides Function GetDisplayText(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return NullText
            Dim row As Object = GetRowByKeyValue(value)
            If row IsNot Nothing Then
                Dim d As Object = ListSource.GetFieldValue(row, DisplayField)
                Return DisplayFormat.GetDisplayText(d)
            End If
            If AcceptsText OrElse m_dataSource Is Nothing Then Return value.ToString()
            Return NullText
        End Function

        ''' <summary>Fires ProcessNewValue for typed text that matches no row; True when a handler took it.</summary>
        Public Function RaiseProcessNewValue(ByVal sender As Object, ByVal text As String) As Boolean
            Dim e As New ProcessNewValueEventArgs(text)
            RaiseEvent ProcessNewValue(sender, e)
            Return e.Handled
        End Function

        Public Overrides Function CreateColumn() As DataGridViewColumn
            Dim col As New RepositoryItemGridColumn(Me)
            ApplyCellStyle(col.DefaultCellStyle)
            col.ReadOnly = Me.ReadOnly OrElse Not Enabled
            Return col
        End Function

        Friend Overrides Function GetEditList() As List(Of String)
            Dim l As New List(Of String)
            For Each row As Object In GetRows()
                Dim d As Object = ListSource.GetFieldValue(row, DisplayField)
                l.Add(If(d Is Nothing OrElse IsDBNull(d), "", DisplayFormat.GetDisplayText(d)))
            Next
            Return l
        End Function

        ''' <summary>The key of the row the text names; other text is a new value (ProcessNewValue / AcceptEditorTextAsNewValue)
        ''' or leaves the old value.</summary>
        Friend Overrides Function ParseEditText(ByVal text As String, ByVal oldValue As Object) As Object
            If text = "" Then Return Nothing
            If text = GetDisplayText(oldValue) Then Return oldValue
            Dim key As Object = GetKeyValueByDisplayText(text)
            If key IsNot Nothing Then Return key
            ' The handlers take the sender for the editor (CType(sender, LookUpEdit).Properties).
            Dim ed As BaseEdit = CreateEditor()
            ed.StopFollowingProperties()
            If RaiseProcessNewValue(ed, text) Then
                key = GetKeyValueByDisplayText(text)
                Return If(key, text)
            End If
            If AcceptsText Then Return text
            Return oldValue
        End Function
    End Class

    Public Class RepositoryItemLookUpEdit
        Inherits RepositoryItemLookUpEditBase

        Public ReadOnly Property Columns As New LookUpColumnInfoCollection()
        Public Property ShowHeader As Boolean = True

        Public Event CustomDrawCell As DevExpress.XtraEditors.Popup.LookUpCustomDrawCellEventHandler

        Public ReadOnly Property Properties As RepositoryItemLookUpEdit
            Get
                Return Me
            End Get
        End Property

        ''' <summary>One column per field of the data source, in place of the columns there were.</summary>
        Public Sub PopulateColumns()
            Columns.Clear()
            For Each f As String In ListSource.GetFieldNames(DataSource)
                Columns.Add(New LookUpColumnInfo(f))
            Next
        End Sub

        ''' <summary>Builds the columns when there are none yet.</summary>
        Public Sub ForceInitialize()
            If Columns.Count = 0 Then PopulateColumns()
        End Sub

        Public Function GetDataSourceRowIndex(ByVal fieldName As String, ByVal value As Object) As Integer
            Return ListSource.FindRowIndex(DataSource, fieldName, value)
        End Function

        Public Function GetDataSourceValue(ByVal fieldName As String, ByVal rowIndex As Integer) As Object
            Dim l As IList = GetRows()
            If rowIndex < 0 OrElse rowIndex >= l.Count Then Return Nothing
            Return ListSource.GetFieldValue(l(rowIndex), fieldName)
        End Function

        Public Function GetDataSourceRowByKeyValue(ByVal keyValue As Object) As Object
            Return GetRowByKeyValue(keyValue)
        End Function

        ''' <summary>Fires CustomDrawCell for one drop-down cell; gives back the appearance the handler set.</summary>
        Public Function RaiseCustomDrawCell(ByVal sender As Object, ByVal column As LookUpColumnInfo, ByVal value As Object,
                                            ByVal displayText As String, ByVal bounds As Rectangle) As AppearanceObject
            Dim e As New DevExpress.XtraEditors.Popup.LookUpCustomDrawCellArgs(column, value, displayText, bounds)
            RaiseEvent CustomDrawCell(sender, e)
            Return e.Appearance
        End Function

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New LookUpEdit()
            ed.SetProperties(Me)
            Return ed
        End Function
    End Class

    Public Class RepositoryItemGridLookUpEditBase
        Inherits RepositoryItemLookUpEditBase

        Public Property AutoComplete As Boolean = True

        ''' <summary>The grid view whose columns the drop-down shows (a new view until the designer sets one).</summary>
        Public Property View As DevExpress.XtraGrid.Views.Grid.GridView = New DevExpress.XtraGrid.Views.Grid.GridView()

        ''' <summary>Gives the drop-down view one column per field of the data source.</summary>
        Public Sub PopulateViewColumns()
            GridLookUpViewHelper.PopulateColumns(Me)
        End Sub

        Public Overrides Function CreateEditor() As BaseEdit
            Dim ed As New GridLookUpEdit()
            ed.SetProperties(Me)
            Return ed
        End Function
    End Class

    Public Class RepositoryItemGridLookUpEdit
        Inherits RepositoryItemGridLookUpEditBase
    End Class

    Public Class RepositoryItemCheckedComboBoxEdit
        Inherits RepositoryItemPopupBase

        Public Property DataSource As Object
        Public Property DisplayMember As String = ""
        Public Property ValueMember As String = ""
        Public Property IncrementalSearch As Boolean
        Public ReadOnly Property Items As New CheckedListBoxItemCollection()

    End Class

End Namespace

Namespace DevExpress.XtraEditors.Controls

    ''' <summary>Items of a checked combo box; a plain value added is wrapped in a CheckedListBoxItem.</summary>
    Public Class CheckedListBoxItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of CheckedListBoxItem)

        Public Overloads Sub Add(ByVal value As Object)
            Dim it As CheckedListBoxItem = TryCast(value, CheckedListBoxItem)
            If it Is Nothing Then it = New CheckedListBoxItem(value, Nothing)
            MyBase.Add(it)
        End Sub

        Public Sub AddRange(ByVal values As Object())
            For Each v As Object In values
                Add(v)
            Next
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Popup

    ''' <summary>A drop-down cell about to be drawn; the handler may change its Appearance.</summary>
    Public Class LookUpCustomDrawCellArgs
        Inherits EventArgs

        Public ReadOnly Property Column As DevExpress.XtraEditors.Controls.LookUpColumnInfo
        Public ReadOnly Property Value As Object
        Public ReadOnly Property DisplayText As String
        Public ReadOnly Property Bounds As Rectangle
        Public ReadOnly Property Appearance As New AppearanceObject()
        Public Property Handled As Boolean

        Public Sub New(ByVal column As DevExpress.XtraEditors.Controls.LookUpColumnInfo, ByVal value As Object, ByVal displayText As String, ByVal bounds As Rectangle)
            Me.Column = column
            Me.Value = value
            Me.DisplayText = displayText
            Me.Bounds = bounds
        End Sub
    End Class

    Public Delegate Sub LookUpCustomDrawCellEventHandler(ByVal sender As Object, ByVal e As LookUpCustomDrawCellArgs)

    ''' <summary>The drop-down form base; the remoting switch only exists for the code to set.</summary>
    Public Class SimplePopupBaseForm
        Inherits Form

        Public Shared Property ForceRemotingCompatibilityMode As Boolean
    End Class

End Namespace
