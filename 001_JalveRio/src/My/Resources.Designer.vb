Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("JalveRio.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property noPhoto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("noPhoto", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check_4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Stop2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stop2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property new_doc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("new_doc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property print_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("print_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property remove_event32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("remove_event32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property backward() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("backward", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property forward() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("forward", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property a4layout5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a4layout5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Preview() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Preview", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property eye() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eye", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property page_table_close_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("page_table_close_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Stop1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stop1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property clear_321() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("clear_321", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dashed_line_d() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dashed_line_d", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property plus_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plus_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property weight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("weight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property welsalix_pos_counter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("welsalix_pos_counter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property welsalix_pos_door() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("welsalix_pos_door", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property comment_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("comment_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dashed_line_h() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dashed_line_h", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property kitchen_list_layout_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kitchen_list_layout_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property magnifier() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("magnifier", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property minus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("minus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property window_app_list_info_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("window_app_list_info_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cctv_na() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cctv_na", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property email_forward_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("email_forward_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property empty_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("empty_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property eraser() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eraser", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property file_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lay1_80mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lay1_80mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lay2_80mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lay2_80mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property notebook_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("notebook_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pencil_edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pencil_edit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pet_back_view() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pet_back_view", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pet_bottom_view() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pet_bottom_view", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pet_front_view() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pet_front_view", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pet_side_view_L() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pet_side_view_L", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pet_side_view_R() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pet_side_view_R", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_as() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_as", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property screwdriver_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("screwdriver_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property undo_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("undo_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property unlock_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("unlock_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property a4layout1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a4layout1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Add_Folder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Add_Folder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bicycle_rent_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bicycle_rent_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bicycle_rent_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bicycle_rent_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bicycle_rent_occupied_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bicycle_rent_occupied_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bicycle_rent_occupied_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bicycle_rent_occupied_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bicycle_rent_occupied_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bicycle_rent_occupied_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bicycle_rent_occupied_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bicycle_rent_occupied_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bicycle_rent_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bicycle_rent_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bicycle_rent_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bicycle_rent_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property car_wash_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("car_wash_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property car_wash_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("car_wash_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property car_wash_occupied_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("car_wash_occupied_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property car_wash_occupied_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("car_wash_occupied_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property car_wash_occupied_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("car_wash_occupied_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property car_wash_occupied_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("car_wash_occupied_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property car_wash_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("car_wash_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property car_wash_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("car_wash_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property clear16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("clear16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Document() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Document", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hair_salon_chair_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hair_salon_chair_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hair_salon_chair_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hair_salon_chair_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hair_salon_chair_occupied_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hair_salon_chair_occupied_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hair_salon_chair_occupied_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hair_salon_chair_occupied_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hair_salon_chair_occupied_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hair_salon_chair_occupied_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hair_salon_chair_occupied_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hair_salon_chair_occupied_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hair_salon_chair_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hair_salon_chair_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hair_salon_chair_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hair_salon_chair_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hotel_bed_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hotel_bed_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hotel_bed_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hotel_bed_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hotel_bed_occupied_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hotel_bed_occupied_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hotel_bed_occupied_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hotel_bed_occupied_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hotel_bed_occupied_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hotel_bed_occupied_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hotel_bed_occupied_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hotel_bed_occupied_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hotel_bed_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hotel_bed_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hotel_bed_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hotel_bed_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property idea_ico32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("idea_ico32", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property kitchen_list_layout_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kitchen_list_layout_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property male256() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("male256", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property POS_table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POS_table", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property POS_table_hover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POS_table_hover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pos_table_occupied_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pos_table_occupied_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pos_table_occupied_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pos_table_occupied_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pos_table_occupied_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pos_table_occupied_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pos_table_occupied_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pos_table_occupied_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property receipt_icon_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("receipt_icon_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property servis_car_empty_garrage_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("servis_car_empty_garrage_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property servis_car_empty_garrage_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("servis_car_empty_garrage_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property servis_car_empty_garrage_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("servis_car_empty_garrage_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property servis_car_empty_garrage_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("servis_car_empty_garrage_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property servis_car_occupied_garrage_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("servis_car_occupied_garrage_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property servis_car_occupied_garrage_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("servis_car_occupied_garrage_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property servis_car_occupied_garrage_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("servis_car_occupied_garrage_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property servis_car_occupied_garrage_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("servis_car_occupied_garrage_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spa_massage_bed_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spa_massage_bed_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spa_massage_bed_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spa_massage_bed_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spa_massage_bed_occupied_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spa_massage_bed_occupied_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spa_massage_bed_occupied_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spa_massage_bed_occupied_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spa_massage_bed_occupied_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spa_massage_bed_occupied_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spa_massage_bed_occupied_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spa_massage_bed_occupied_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spa_massage_bed_selected_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spa_massage_bed_selected_128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spa_massage_bed_selected_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("spa_massage_bed_selected_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tag_white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tag_white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _4993719___bulding_link() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_4993719___bulding_link", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_next", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property a4layout2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a4layout2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property a4layout3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a4layout3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property a4layout4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("a4layout4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property basket_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("basket_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bizcloud_app_ios() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bizcloud_app_ios", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bizcoud_app_android() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bizcoud_app_android", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property camera32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("camera32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("center", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check_64", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check_mark_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check_mark_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delivery_400() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("delivery_400", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Dinner_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dinner_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dollar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dollar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property down_arrow_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("down_arrow_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property female256() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("female256", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property frmTransInfo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("frmTransInfo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hour1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hour1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property house() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("house", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property key_2_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("key_2_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property keyboard_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("keyboard_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lay10_80mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lay10_80mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lay3_80mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lay3_80mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lay6_80mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lay6_80mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lay7_80mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lay7_80mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lay8_80mm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lay8_80mm", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property minute1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("minute1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property network() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("network", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property previous() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("previous", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property receipt_info() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("receipt_info", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refresh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("refresh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property second1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("second1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property shop_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shop_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sync_icon_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sync_icon_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property up_arrow_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("up_arrow_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user_login32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("user_login32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property welsalix_pos_counter_selected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("welsalix_pos_counter_selected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property welsalix_pos_door_selected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("welsalix_pos_door_selected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wrench_32x32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wrench_32x32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zennerix_logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zennerix_logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zoom_in() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Zoom_in", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zoom_out() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Zoom_out", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
