Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("welsalix3xDataSet"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class welsalix3xDataSet
    Inherits Global.System.Data.DataSet
    
    Private tableadmin As adminDataTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("admin")) Is Nothing) Then
                MyBase.Tables.Add(New adminDataTable(ds.Tables("admin")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property admin() As adminDataTable
        Get
            Return Me.tableadmin
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As welsalix3xDataSet = CType(MyBase.Clone,welsalix3xDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("admin")) Is Nothing) Then
                MyBase.Tables.Add(New adminDataTable(ds.Tables("admin")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableadmin = CType(MyBase.Tables("admin"),adminDataTable)
        If (initTable = true) Then
            If (Not (Me.tableadmin) Is Nothing) Then
                Me.tableadmin.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "welsalix3xDataSet"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/welsalix3xDataSet.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableadmin = New adminDataTable()
        MyBase.Tables.Add(Me.tableadmin)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeadmin() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As welsalix3xDataSet = New welsalix3xDataSet()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class adminDataTable
        Inherits Global.System.Data.TypedTableBase(Of adminRow)
        
        Private columnadmin_id As Global.System.Data.DataColumn
        
        Private columncompany_id As Global.System.Data.DataColumn
        
        Private columnusertype As Global.System.Data.DataColumn
        
        Private columnusercode As Global.System.Data.DataColumn
        
        Private columntitle As Global.System.Data.DataColumn
        
        Private columnusername As Global.System.Data.DataColumn
        
        Private columnfullname As Global.System.Data.DataColumn
        
        Private columnothername As Global.System.Data.DataColumn
        
        Private columnbusiness_name As Global.System.Data.DataColumn
        
        Private columnpassword As Global.System.Data.DataColumn
        
        Private columnlast_comm_period As Global.System.Data.DataColumn
        
        Private columnuser_level As Global.System.Data.DataColumn
        
        Private columnemail As Global.System.Data.DataColumn
        
        Private columnglaccuuid As Global.System.Data.DataColumn
        
        Private columnprivilege As Global.System.Data.DataColumn
        
        Private columngrouppermissionid As Global.System.Data.DataColumn
        
        Private columnorgchart_units_id_1 As Global.System.Data.DataColumn
        
        Private columnorgchart_units_id_2 As Global.System.Data.DataColumn
        
        Private columnorgchart_units_id_3 As Global.System.Data.DataColumn
        
        Private columneditable As Global.System.Data.DataColumn
        
        Private columnlastlogin As Global.System.Data.DataColumn
        
        Private columnbranch As Global.System.Data.DataColumn
        
        Private columndepartment_id As Global.System.Data.DataColumn
        
        Private columnsection_id As Global.System.Data.DataColumn
        
        Private columndepartmentuuid As Global.System.Data.DataColumn
        
        Private columnsectionuuid As Global.System.Data.DataColumn
        
        Private columnemployee_type_id As Global.System.Data.DataColumn
        
        Private columnleave_approval_type_id As Global.System.Data.DataColumn
        
        Private columnmembership_category_id As Global.System.Data.DataColumn
        
        Private columnaddress As Global.System.Data.DataColumn
        
        Private columnmobile_no As Global.System.Data.DataColumn
        
        Private columnhome_no As Global.System.Data.DataColumn
        
        Private columnoffice_no As Global.System.Data.DataColumn
        
        Private columnfax_no As Global.System.Data.DataColumn
        
        Private columnic As Global.System.Data.DataColumn
        
        Private columnremark As Global.System.Data.DataColumn
        
        Private columnactive As Global.System.Data.DataColumn
        
        Private columndatejoin As Global.System.Data.DataColumn
        
        Private columndateresign As Global.System.Data.DataColumn
        
        Private columnreason_resign As Global.System.Data.DataColumn
        
        Private columndateconfirm As Global.System.Data.DataColumn
        
        Private columndateretire As Global.System.Data.DataColumn
        
        Private columncontract_start_date As Global.System.Data.DataColumn
        
        Private columncontract_expired_date As Global.System.Data.DataColumn
        
        Private columnleaveadjustment As Global.System.Data.DataColumn
        
        Private columnannualleave As Global.System.Data.DataColumn
        
        Private columnsickleave As Global.System.Data.DataColumn
        
        Private columncreated_on As Global.System.Data.DataColumn
        
        Private columncreated_by As Global.System.Data.DataColumn
        
        Private columnupdated_on As Global.System.Data.DataColumn
        
        Private columnupdated_by As Global.System.Data.DataColumn
        
        Private columnno_of_child As Global.System.Data.DataColumn
        
        Private columnsex As Global.System.Data.DataColumn
        
        Private columnblood As Global.System.Data.DataColumn
        
        Private columnphysician As Global.System.Data.DataColumn
        
        Private columnphysician_cont As Global.System.Data.DataColumn
        
        Private columnweight As Global.System.Data.DataColumn
        
        Private columnheight As Global.System.Data.DataColumn
        
        Private columndob As Global.System.Data.DataColumn
        
        Private columnphoto As Global.System.Data.DataColumn
        
        Private columnphoto2 As Global.System.Data.DataColumn
        
        Private columnphoto3 As Global.System.Data.DataColumn
        
        Private columnphoto4 As Global.System.Data.DataColumn
        
        Private columnphoto5 As Global.System.Data.DataColumn
        
        Private columnmusic_id As Global.System.Data.DataColumn
        
        Private columncity As Global.System.Data.DataColumn
        
        Private columnstate As Global.System.Data.DataColumn
        
        Private columnzip As Global.System.Data.DataColumn
        
        Private columncountry As Global.System.Data.DataColumn
        
        Private columnbank_name As Global.System.Data.DataColumn
        
        Private columnbank_acc_no As Global.System.Data.DataColumn
        
        Private columninternational_gateway As Global.System.Data.DataColumn
        
        Private columninternational_gateway_accno As Global.System.Data.DataColumn
        
        Private columnemer_name1 As Global.System.Data.DataColumn
        
        Private columnemer_address1 As Global.System.Data.DataColumn
        
        Private columnemer_phone1 As Global.System.Data.DataColumn
        
        Private columnemer_mphone1 As Global.System.Data.DataColumn
        
        Private columnemer_relation1 As Global.System.Data.DataColumn
        
        Private columnemer_name2 As Global.System.Data.DataColumn
        
        Private columnemer_phone2 As Global.System.Data.DataColumn
        
        Private columnemer_mphone2 As Global.System.Data.DataColumn
        
        Private columnemer_relation2 As Global.System.Data.DataColumn
        
        Private columniprovider As Global.System.Data.DataColumn
        
        Private columnipolicy As Global.System.Data.DataColumn
        
        Private columnigroup As Global.System.Data.DataColumn
        
        Private columniaccno As Global.System.Data.DataColumn
        
        Private columniphone As Global.System.Data.DataColumn
        
        Private columnifax As Global.System.Data.DataColumn
        
        Private columncomment As Global.System.Data.DataColumn
        
        Private columnmobile_no2 As Global.System.Data.DataColumn
        
        Private columnterminate_date As Global.System.Data.DataColumn
        
        Private columncompanyuuid As Global.System.Data.DataColumn
        
        Private columnmarital As Global.System.Data.DataColumn
        
        Private columnjobtype As Global.System.Data.DataColumn
        
        Private columnjobtitle As Global.System.Data.DataColumn
        
        Private columnjobdesc As Global.System.Data.DataColumn
        
        Private columncantravel As Global.System.Data.DataColumn
        
        Private columncanrelocate As Global.System.Data.DataColumn
        
        Private columntransport As Global.System.Data.DataColumn
        
        Private columnedu_qualification As Global.System.Data.DataColumn
        
        Private columnstudyfield As Global.System.Data.DataColumn
        
        Private columnstudymajor As Global.System.Data.DataColumn
        
        Private columnschool As Global.System.Data.DataColumn
        
        Private columngrade As Global.System.Data.DataColumn
        
        Private columnskills As Global.System.Data.DataColumn
        
        Private columnlanguages As Global.System.Data.DataColumn
        
        Private columncustomeruuid As Global.System.Data.DataColumn
        
        Private columnnationality As Global.System.Data.DataColumn
        
        Private columnplaceofbirth As Global.System.Data.DataColumn
        
        Private columnrace As Global.System.Data.DataColumn
        
        Private columnreligion As Global.System.Data.DataColumn
        
        Private columnpassportno As Global.System.Data.DataColumn
        
        Private columnepfno As Global.System.Data.DataColumn
        
        Private columnsocsono As Global.System.Data.DataColumn
        
        Private columnincometaxno As Global.System.Data.DataColumn
        
        Private columnaccommodation_address As Global.System.Data.DataColumn
        
        Private columncompanycar_provided_date As Global.System.Data.DataColumn
        
        Private columncompanycar_type As Global.System.Data.DataColumn
        
        Private columncompanycar_model As Global.System.Data.DataColumn
        
        Private columncompanycar_year As Global.System.Data.DataColumn
        
        Private columnsp_name As Global.System.Data.DataColumn
        
        Private columnsp_icno As Global.System.Data.DataColumn
        
        Private columnsp_incometaxno As Global.System.Data.DataColumn
        
        Private columnsp_occupation As Global.System.Data.DataColumn
        
        Private columnsp_employer As Global.System.Data.DataColumn
        
        Private columnsp_employer_add As Global.System.Data.DataColumn
        
        Private columnsp_employer_city As Global.System.Data.DataColumn
        
        Private columnsp_employer_state As Global.System.Data.DataColumn
        
        Private columnsp_employer_postcode As Global.System.Data.DataColumn
        
        Private columnsp_employer_phone As Global.System.Data.DataColumn
        
        Private columnname_child1 As Global.System.Data.DataColumn
        
        Private columnsex_child1 As Global.System.Data.DataColumn
        
        Private columndob_child1 As Global.System.Data.DataColumn
        
        Private columnname_child2 As Global.System.Data.DataColumn
        
        Private columnsex_child2 As Global.System.Data.DataColumn
        
        Private columndob_child2 As Global.System.Data.DataColumn
        
        Private columnname_child3 As Global.System.Data.DataColumn
        
        Private columnsex_child3 As Global.System.Data.DataColumn
        
        Private columndob_child3 As Global.System.Data.DataColumn
        
        Private columnisms_username As Global.System.Data.DataColumn
        
        Private columnisms_password As Global.System.Data.DataColumn
        
        Private columnisms_header As Global.System.Data.DataColumn
        
        Private columnisms_footer As Global.System.Data.DataColumn
        
        Private columnadd1 As Global.System.Data.DataColumn
        
        Private columnadd2 As Global.System.Data.DataColumn
        
        Private columnadd3 As Global.System.Data.DataColumn
        
        Private columnwebsite As Global.System.Data.DataColumn
        
        Private columnsmtpserver As Global.System.Data.DataColumn
        
        Private columnsmtpusername As Global.System.Data.DataColumn
        
        Private columnsmtppassword As Global.System.Data.DataColumn
        
        Private columnfromname As Global.System.Data.DataColumn
        
        Private columnout_mail_port As Global.System.Data.DataColumn
        
        Private columnout_mail_host As Global.System.Data.DataColumn
        
        Private columnout_mail_secure_prefix As Global.System.Data.DataColumn
        
        Private columnmail_port As Global.System.Data.DataColumn
        
        Private columnmail_service As Global.System.Data.DataColumn
        
        Private columnmail_service_option As Global.System.Data.DataColumn
        
        Private columnmail_footer As Global.System.Data.DataColumn
        
        Private columnmail_invoice As Global.System.Data.DataColumn
        
        Private columnmail_commission As Global.System.Data.DataColumn
        
        Private columnmail_sleeptime As Global.System.Data.DataColumn
        
        Private columnmail_delaytime As Global.System.Data.DataColumn
        
        Private columnuse_defsmtp As Global.System.Data.DataColumn
        
        Private columndefault_replyto As Global.System.Data.DataColumn
        
        Private columnprop_comm_ini_value As Global.System.Data.DataColumn
        
        Private columnproperty_commissin_type_id As Global.System.Data.DataColumn
        
        Private columnsms_balance As Global.System.Data.DataColumn
        
        Private columnhub_exclude_own_commission As Global.System.Data.DataColumn
        
        Private columnbadge_no As Global.System.Data.DataColumn
        
        Private columnuser_notes As Global.System.Data.DataColumn
        
        Private columnpay_from As Global.System.Data.DataColumn
        
        Private columnpay_check_memo As Global.System.Data.DataColumn
        
        Private columnpay_frequency As Global.System.Data.DataColumn
        
        Private columnlast_payroll_id As Global.System.Data.DataColumn
        
        Private columnworking_pattern_id As Global.System.Data.DataColumn
        
        Private columnlogin_from_url As Global.System.Data.DataColumn
        
        Private columnlast_pay_raise As Global.System.Data.DataColumn
        
        Private columnqualification As Global.System.Data.DataColumn
        
        Private columncreated_by_commission As Global.System.Data.DataColumn
        
        Private columnagent_commission As Global.System.Data.DataColumn
        
        Private columnisms_company_use As Global.System.Data.DataColumn
        
        Private columnis_employee As Global.System.Data.DataColumn
        
        Private columngoogle_uname As Global.System.Data.DataColumn
        
        Private columngoogle_password As Global.System.Data.DataColumn
        
        Private columnsales_target As Global.System.Data.DataColumn
        
        Private columnlogin_worktime As Global.System.Data.DataColumn
        
        Private columnoffline As Global.System.Data.DataColumn
        
        Private columnadminuuid As Global.System.Data.DataColumn
        
        Private columnallow_max_give_disc As Global.System.Data.DataColumn
        
        Private columnallow_max_give_disc_type As Global.System.Data.DataColumn
        
        Private columnemployee_type_uuid As Global.System.Data.DataColumn
        
        Private columnleave_approval_type_uuid As Global.System.Data.DataColumn
        
        Private columnworking_pattern_uuid As Global.System.Data.DataColumn
        
        Private columnagent_commission_target As Global.System.Data.DataColumn
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event adminRowChanging As adminRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event adminRowChanged As adminRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event adminRowDeleting As adminRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event adminRowDeleted As adminRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "admin"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property admin_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnadmin_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property company_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columncompany_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property usertypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnusertype
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property usercodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnusercode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property titleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columntitle
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property usernameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnusername
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fullnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfullname
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property othernameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnothername
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property business_nameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbusiness_name
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property passwordColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpassword
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property last_comm_periodColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlast_comm_period
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property user_levelColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnuser_level
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property emailColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnemail
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property glaccuuidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnglaccuuid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property privilegeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnprivilege
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property grouppermissionidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columngrouppermissionid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property orgchart_units_id_1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnorgchart_units_id_1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property orgchart_units_id_2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnorgchart_units_id_2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property orgchart_units_id_3Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnorgchart_units_id_3
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property editableColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columneditable
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property lastloginColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlastlogin
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property branchColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnbranch
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property department_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndepartment_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property section_idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsection_id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property departmentuuidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndepartmentuuid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property sectionuuidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsectionuuid
            End Get
        End Property
        
    End Class
    
End Class
