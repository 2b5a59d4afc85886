' Stands in for DevExpress XtraScheduler storage: appointments and resources read from the bound DataView through the mappings.
Namespace DevExpress.XtraScheduler

    Public Enum UsedAppointmentType
        None = 0
        Recurring = 1
        NonRecurring = 2
        All = 3
        Custom = 4
    End Enum

    Public Class SchedulerStorage
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize

        Friend Event Changed As EventHandler
        Public ReadOnly Property Appointments As New AppointmentStorage(Me)
        Public ReadOnly Property Resources As New ResourceStorage(Me)
        Public Property EnableReminders As Boolean

        Public Sub New()
        End Sub
        Public Sub New(container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Data source and column names of a storage; any change tells the scheduler to show the data again.</summary>
    Public Class StorageBase
        Private ReadOnly _owner As SchedulerStorage
        Private _dataSource As Object
        Friend Sub New(owner As SchedulerStorage)
            _owner = owner
        End Sub
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                OnChanged()
            End Set
        End Property
        Friend Sub OnChanged()
            _owner.OnChanged()
        End Sub
        Friend Function Records() As IEnumerable(Of DataRowView)
            Dim view As DataView = TryCast(_dataSource, DataView)
            If view Is Nothing AndAlso TypeOf _dataSource Is DataTable Then view = CType(_dataSource, DataTable).DefaultView
            If view Is Nothing Then Return New DataRowView() {}
            Return view.Cast(Of DataRowView)().ToList()
        End Function
        Friend Shared Function Field(drv As DataRowView, name As String) As Object
            If String.IsNullOrEmpty(name) OrElse Not drv.Row.Table.Columns.Contains(name) Then Return Nothing
            Dim v As Object = drv(name)
            Return If(IsDBNull(v), Nothing, v)
        End Function
    End Class

    Public Class AppointmentStorage
        Inherits StorageBase
        Public ReadOnly Property Mappings As New AppointmentMappingInfo(Me)
        Public ReadOnly Property CustomFieldMappings As New AppointmentCustomFieldMappingCollection
        Friend Sub New(owner As SchedulerStorage)
            MyBase.New(owner)
        End Sub

        ''' <summary>One appointment per record of the data source.</summary>
        Friend Function Items() As List(Of Appointment)
            Dim list As New List(Of Appointment)
            For Each drv As DataRowView In Records()
                Dim apt As New Appointment() With {.Record = drv}
                Dim s As Object = Field(drv, Mappings.Start)
                Dim e As Object = Field(drv, Mappings.End)
                If s Is Nothing Then Continue For
                apt.Start = CDate(s)
                apt.End = If(e Is Nothing, apt.Start, CDate(e))
                apt.Subject = CStr(If(Field(drv, Mappings.Subject), ""))
                apt.Description = CStr(If(Field(drv, Mappings.Description), ""))
                apt.Id = Field(drv, Mappings.AppointmentId)
                apt.ResourceId = Field(drv, Mappings.ResourceId)
                For Each m As AppointmentCustomFieldMapping In CustomFieldMappings
                    apt.CustomFields(m.Name) = Field(drv, m.Member)
                Next
                list.Add(apt)
            Next
            Return list
        End Function
    End Class

    Public Class ResourceStorage
        Inherits StorageBase
        Public ReadOnly Property Mappings As New ResourceMappingInfo(Me)
        Friend Sub New(owner As SchedulerStorage)
            MyBase.New(owner)
        End Sub

        Friend Function CaptionOf(id As Object) As String
            If id Is Nothing Then Return ""
            For Each drv As DataRowView In Records()
                Dim rid As Object = Field(drv, Mappings.Id)
                If rid IsNot Nothing AndAlso rid.ToString() = id.ToString() Then Return CStr(If(Field(drv, Mappings.Caption), ""))
            Next
            Return id.ToString()
        End Function
    End Class

    Public Class AppointmentMappingInfo
        Private ReadOnly _storage As StorageBase
        Private _start, _end, _subject, _description, _appointmentId, _resourceId As String
        Friend Sub New(storage As StorageBase)
            _storage = storage
        End Sub
        Public Property Start As String
            Get
                Return _start
            End Get
            Set(value As String)
                _start = value : _storage.OnChanged()
            End Set
        End Property
        Public Property [End] As String
            Get
                Return _end
            End Get
            Set(value As String)
                _end = value : _storage.OnChanged()
            End Set
        End Property
        Public Property Subject As String
            Get
                Return _subject
            End Get
            Set(value As String)
                _subject = value : _storage.OnChanged()
            End Set
        End Property
        Public Property Description As String
            Get
                Return _description
            End Get
            Set(value As String)
                _description = value : _storage.OnChanged()
            End Set
        End Property
        Public Property AppointmentId As String
            Get
                Return _appointmentId
            End Get
            Set(value As String)
                _appointmentId = value : _storage.OnChanged()
            End Set
        End Property
        Public Property ResourceId As String
            Get
                Return _resourceId
            End Get
            Set(value As String)
                _resourceId = value : _storage.OnChanged()
            End Set
        End Property
    End Class

    Public Class ResourceMappingInfo
        Private ReadOnly _storage As StorageBase
        Private _id, _caption As String
        Friend Sub New(storage As StorageBase)
            _storage = storage
        End Sub
        Public Property Id As String
            Get
                Return _id
            End Get
            Set(value As String)
                _id = value : _storage.OnChanged()
            End Set
        End Property
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : _storage.OnChanged()
            End Set
        End Property
    End Class

    Public Class AppointmentCustomFieldMapping
        Public ReadOnly Property Name As String
        Public ReadOnly Property Member As String
        Public Sub New(name As String, member As String)
            Me.Name = name : Me.Member = member
        End Sub
    End Class

    Public Class AppointmentCustomFieldMappingCollection
        Inherits List(Of AppointmentCustomFieldMapping)
    End Class

    Public Class Appointment
        Public Property Start As DateTime
        Public Property [End] As DateTime
        Public Property Subject As String = ""
        Public Property Description As String = ""
        Public Property Id As Object
        Public Property ResourceId As Object
        Public ReadOnly Property CustomFields As New AppointmentCustomFields
        Friend Record As DataRowView
    End Class

    ''' <summary>Custom field values by mapping name; a field the record does not hold reads as Nothing.</summary>
    Public Class AppointmentCustomFields
        Private ReadOnly _values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Default Public Property Item(name As String) As Object
            Get
                Dim v As Object = Nothing
                _values.TryGetValue(name, v)
                Return v
            End Get
            Set(value As Object)
                _values(name) = value
            End Set
        End Property
    End Class

    Public Class TimeInterval
        Public ReadOnly Property Start As DateTime
        Public ReadOnly Property [End] As DateTime
        Public Sub New(start As DateTime, [end] As DateTime)
            Me.Start = start : Me.End = [end]
        End Sub
    End Class

    Public Class TimeIntervalCollection
        Inherits List(Of TimeInterval)
        Public ReadOnly Property Start As DateTime
            Get
                Return If(Count = 0, DateTime.Today, Me(0).Start)
            End Get
        End Property
        Public ReadOnly Property [End] As DateTime
            Get
                Return If(Count = 0, DateTime.Today, Me(Count - 1).End)
            End Get
        End Property
        Public ReadOnly Property Interval As TimeInterval
            Get
                Return New TimeInterval(Start, [End])
            End Get
        End Property
    End Class
End Namespace
