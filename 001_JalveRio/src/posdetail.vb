''' <summary>
''' Carries one sale line as mutable fields and often keeps an integer id and a uuid string for the
''' same entity, such as itemid with itemuuid or locid with locuuid. Price, quantity, discount and
''' service charge are Doubles. In contrast, itemcost, datecreation and the service-charge enable
''' and by settings are strings. Fields prefixed pos_detail_ext_ add tax, card-charge, auto-discount
''' and price links, plus three generic uuid slots and three generic integer slots.
''' </summary>
Public Structure posdetail
    Dim posuuid As String
    Dim companyid As Integer
    Dim itemid As Integer
    Dim itemuuid As String
    Dim itemcode As String
    Dim remark As String
    Dim itemid2 As String
    Dim itemid_drink As Integer
    Dim setid As Integer
    Dim elementlist As String
    Dim transno As String
    Dim price As Double
    Dim itemqty As Double
    Dim discount As Double
    Dim service_charge_enable As String
    Dim service_charge_by As String
    Dim service_charge As Double
    Dim locid As Integer
    Dim locuuid As String
    Dim balanceuuid As String
    Dim serial_id As Integer
    Dim datecreation As String
    Dim insertby As Integer
    Dim propheaderid As Integer
    Dim propdetailid As Integer
    Dim serialno As String
    Dim itemcost As String
    Dim parent_itemuuid As String
    Dim posdetailuuid As String
    Dim unituuid As String
    Dim pos_detail_ext_posdtluuid As String
    Dim pos_detail_ext_tax_type As String
    Dim pos_detail_ext_tax_amount As Double
    Dim pos_detail_ext_adminuuid As String
    Dim pos_detail_ext_ccardChargeType As String
    Dim pos_detail_ext_ccardChargeAmt As Double
    Dim pos_detail_ext_autoDiscChargeType As String
    Dim pos_detail_ext_autoDiscChargeAmt As Double
    Dim pos_detail_ext_priceuuid As String
    Dim pos_detail_ext_uuid1 As String
    Dim pos_detail_ext_uuid2 As String
    Dim pos_detail_ext_uuid3 As String
    Dim pos_detail_ext_int1 As Integer
    Dim pos_detail_ext_int2 As Integer
    Dim pos_detail_ext_int3 As Integer
End Structure
