' Creates QR-code payments through the Alipay gateway, checks whether a trade has been paid, and
' supplies a fixed list of merchant industry codes. pushPayments and queryPayments each follow the
' same path. They read the gateway settings from the admin object and join the parameters into one
' string in a fixed key order. They add the MD5 key, hash the result, and post a form-encoded body
' that carries the same parameters plus sign_type and sign. They then pull single elements out of
' the XML reply with forward-only readers. Both methods build the trade number as sn followed by
' posuuid, so a query matches a precreate only when it gets the same two values. pushPayments
' stores the QR image in the image folder of the online object under one fixed file name, so each
' new payment replaces the image of the last one.
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Web

''' <summary>
''' The class holds three collaborators given to the constructor and keeps no other state. It reads
''' every gateway setting from the admin object at the moment of each call, so a changed setting
''' takes effect on the next request without creating a new instance.
''' </summary>
Public Class Alipay
    Dim db As dbComm
    ''' <summary>
    ''' This object supplies the image folder path and the download routine that pushPayments uses
    ''' to fetch the QR image.
    ''' </summary>
    Dim WELSALIX3x As WelsalixOnline
    ''' <summary>
    ''' Source of the merchant, store, partner, MD5 key, gateway address, subject and currency
    ''' values that go into each request.
    ''' </summary>
    Dim WELSALIXAdmin3x As clsAdmin3x

    ''' <summary>
    ''' The constructor only stores the references and checks none of them. If the admin object is
    ''' Nothing, nothing fails here; the error shows up as a NullReferenceException when a payment
    ''' method first reads a setting.
    ''' </summary>
    Public Sub New(ByVal db_ As dbComm, ByVal welsalix3x_ As WelsalixOnline, ByVal bmoadmin3x_ As clsAdmin3x)
        db = db_
        WELSALIX3x = welsalix3x_
        WELSALIXAdmin3x = bmoadmin3x_
    End Sub

    ''' <summary>
    ''' Returns one of three kinds of string, and the caller has to tell them apart. On success it
    ''' returns the local path of the downloaded QR image. If the image is missing or empty it
    ''' returns a fixed failure message. In every other case it returns whatever detail_error_code
    ''' the gateway sent, which can be an empty string. Example: sn "A100" and posuuid "P7" give
    ''' out_trade_no "A100P7", and pay 12.5 is sent as pay.ToString under the current culture.
    ''' </summary>
    Public Function pushPayments(ByVal sn As String, ByVal posuuid As String, ByVal body As String, ByVal pay As Double) As String

        Dim secondary_merchant_name As String = WELSALIXAdmin3x.varAlipayMerchantName
        Dim secondary_merchant_id As String = WELSALIXAdmin3x.varAlipayMerchantID
        Dim secondary_merchant_industry As String = WELSALIXAdmin3x.varAlipayMerchantIndustry
        Dim store_id As String = WELSALIXAdmin3x.varAlipayStoreID
        Dim store_name As String = WELSALIXAdmin3x.varAlipayStoreName
        ' Builds a five-property JSON object with ~~~ standing in for each double quote, so the
        ' literal needs no escaping inside the VB string. The setting values go in as they are. If
        ' a value itself contains ~~~, the next line turns it into a quote as well.
        Dim ext_param As String = "{~~~secondary_merchant_name~~~:~~~" + secondary_merchant_name + "~~~,~~~secondary_merchant_id~~~:~~~" + secondary_merchant_id + "~~~,~~~secondary_merchant_industry~~~:~~~" + secondary_merchant_industry + "~~~,~~~store_id~~~:~~~" + store_id + "~~~,~~~store_name~~~:~~~" + store_name + "~~~}"
        ' Chr(34) is the double quote character, so after this line ext_param reads like
        ' {"secondary_merchant_name":"…",…,"store_name":"…"}.
        ext_param = ext_param.Replace("~~~", Chr(34))
        ' The key is appended to the end of the signed string only. It never appears in the posted
        ' body.
        Dim md5key As String = WELSALIXAdmin3x.varAlipayMD5Key
        ' The same sn plus posuuid concatenation is used as partner_trans_id in queryPayments.
        ' Both sides must keep building it the same way, or queries will not find the trade.
        Dim trade_no As String = sn & posuuid
        Dim partner As String = WELSALIXAdmin3x.varAlipayPartnerID
        Dim passback_params As String = "storefrontdotexample"
        ' price and total_fee both come from the same Double.ToString call, so they always carry
        ' the same text. A culture with a decimal comma would write 12.5 as "12,5".
        Dim price As String = pay.ToString
        Dim product_code As String = "OVERSEAS_MBARCODE_PAY"
        Dim sendFormat As String = "normal"
        Dim service As String = "alipay.acquire.precreate"
        Dim Subject As String = WELSALIXAdmin3x.varAlipaySubject
        Dim total_fee As String = pay.ToString
        ' trans_currency and currency both take the single currency setting, so they cannot
        ' differ.
        Dim trans_currency As String = WELSALIXAdmin3x.varCurrency
        Dim currency As String = WELSALIXAdmin3x.varCurrency
        Dim notify_url As String = "https://api.payhub.example/alipay/sandbox/notify.php"

        ' The signed string lists every posted parameter except sign_type and sign, with keys in
        ' ascending character order. Note that "sendFormat" sorts before "service" because 'n'
        ' comes before 'r'. The values here are raw, while the posted body URL-encodes body,
        ' extend_params and subject. The hash covers only this string, so any new parameter needs
        ' a matching entry here at its sorted place as well as in the body.
        Dim signstring As String = ""
        signstring = signstring & "_input_charset=UTF-8"
        signstring = signstring & "&body=" & body
        signstring = signstring & "&currency=" & currency
        signstring = signstring & "&extend_params=" & ext_param
        signstring = signstring & "&notify_url=" & notify_url
        signstring = signstring & "&out_trade_no=" & trade_no
        signstring = signstring & "&partner=" & partner
        signstring = signstring & "&passback_parameters=" & passback_params
        signstring = signstring & "&price=" & price
        signstring = signstring & "&product_code=" & product_code
        signstring = signstring & "&sendFormat=" & sendFormat
        signstring = signstring & "&service=" & service
        signstring = signstring & "&subject=" & Subject
        signstring = signstring & "&total_fee=" & total_fee
        signstring = signstring & "&trans_currency=" & trans_currency

        ' The gateway address comes from settings. A malformed value throws UriFormatException
        ' here, before any network call, and it reaches the caller because this line is outside
        ' the Try block.
        Dim request_url As New System.Uri(WELSALIXAdmin3x.varAlipayRequestGateway)
        Dim cMD5 As New md5Conversion
        ' The hash input is the signed string followed directly by the MD5 key, with no separator.
        ' The resulting digest is posted as sign.
        Dim md5 As String = cMD5.convertToMD5(signstring & md5key)
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(request_url)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        ' Body, extend_params and subject pass through HttpUtility.UrlEncode, which writes UTF-8
        ' percent escapes, so they stay ASCII. Every other value goes into the bytes as it is.
        Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        ' The parameter order matches the signed string, with sign_type=MD5 and the sign digest
        ' appended at the end.
        Dim bytes() As Byte = encoding.GetBytes("_input_charset=UTF-8&body=" & HttpUtility.UrlEncode(body) & "&currency=" & currency & "&extend_params=" & HttpUtility.UrlEncode(ext_param) & "&notify_url=" & notify_url & "&out_trade_no=" & trade_no & "&partner=" & partner & "&passback_parameters=" & passback_params & "&price=" & price & "&product_code=" & product_code & "&sendFormat=" & sendFormat & "&service=" & service & "&subject=" & HttpUtility.UrlEncode(Subject) & "&total_fee=" & total_fee & "&trans_currency=" & trans_currency & "&sign_type=MD5&sign=" & md5)
        Dim newStream As Stream = Nothing

        Dim responseData As String = ""
        Dim response As System.Net.WebResponse
        Dim responseFromServer As String
        Dim reader As StreamReader

        ' ContentLength must be set before GetRequestStream opens the body. Any failure in sending
        ' or reading is swallowed, which leaves responseData as an empty string for the parsing
        ' below.
        Try
            request.ContentLength = bytes.Length
            newStream = request.GetRequestStream()
            newStream.Write(bytes, 0, bytes.Length)
            response = request.GetResponse()
            reader = New StreamReader(response.GetResponseStream())
            responseFromServer = reader.ReadToEnd().Trim()
            responseData = responseFromServer
        Catch ex As Exception
        End Try

        ' Closing runs after the exchange whether or not it succeeded. If GetRequestStream never
        ' returned, newStream is still Nothing, and the resulting exception is shown in a message
        ' box instead of being raised.
        Try
            newStream.Close()
        Catch exx As Exception
            MsgBox(exx.Message)
        End Try

        '_____________________Parsing XML_______________________
        Dim TextWriter As New StringBuilder
        ' The reply is read forward-only. An empty responseData makes the first ReadToFollowing
        ' throw an XmlException for the missing root element, and that exception propagates to the
        ' caller.
        Dim xmlReader As XmlReader = XmlReader.Create(New StringReader(responseData))
        Dim issuccess As String = ""
        Dim resultcode As String = ""
        Dim picurl As String = ""
        Dim detailerror As String = ""

        Using xmlReader

            ' If is_success is absent, ReadToFollowing leaves the reader at end of input and
            ' ReadElementContentAsString throws.
            xmlReader.ReadToFollowing("is_success")
            issuccess = xmlReader.ReadElementContentAsString()
            ' result_code is looked for only after is_success in document order, and only when
            ' is_success is "T". Otherwise resultcode stays empty and the error branch below runs.
            If issuccess = "T" Then

                xmlReader.ReadToFollowing("result_code")
                resultcode = xmlReader.ReadElementContentAsString()

            End If

        End Using

        ' A fresh reader over the same text is needed here. The first reader has been disposed and
        ' cannot move backwards, and pic_url may come before result_code in the reply. The Else
        ' branch covers both an is_success other than "T" and a result_code other than SUCCESS.
        If resultcode = "SUCCESS" Then
            xmlReader = XmlReader.Create(New StringReader(responseData))
            Using xmlReader
                ' If pic_url is missing, the read throws. If it is present but empty, picurl stays
                ' "" and the method returns the still-empty detailerror.
                xmlReader.ReadToFollowing("pic_url")
                picurl = xmlReader.ReadElementContentAsString()
            End Using
        Else
            xmlReader = XmlReader.Create(New StringReader(responseData))
            Using xmlReader
                ' Reached both for gateway-level failures and for business failures. If
                ' detail_error_code is absent, the read throws instead of returning an empty
                ' message.
                xmlReader.ReadToFollowing("detail_error_code")
                detailerror = xmlReader.ReadElementContentAsString()
            End Using
        End If

        If picurl <> "" Then
            ' The previous image is removed first, so a file found after the download can only be
            ' the one fetched by this call.
            If File.Exists(WELSALIX3x.generalImgPath & "\alipay.jpg") = True Then
                File.Delete(WELSALIX3x.generalImgPath & "\alipay.jpg")
            End If
            ' The check below uses the path returned by download_file, so the success test follows
            ' wherever that routine actually wrote the file.
            Dim imgFile As String = WELSALIX3x.download_file(picurl, "alipay.jpg", WELSALIX3x.generalImgPath, True)
            If File.Exists(imgFile) = True Then
                Dim img As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(imgFile)
                Dim flength As Long = img.Length
                ' A zero-length file counts as a failed download and gets the same message as a
                ' missing file.
                If flength > 0 Then
                    Return imgFile
                Else
                    Return "Failed retrive QR Code from Alipay server."
                End If
            Else
                Return "Failed retrive QR Code from Alipay server."
            End If
        Else
            Return detailerror
        End If

    End Function

    ''' <summary>
    ''' Returns True only when the reply has is_success "T", result_code "SUCCESS" and
    ''' alipay_trans_status "TRADE_SUCCESS". Every other status returns False, including a transfer
    ''' failure that leaves the reply empty. An empty reply or a missing element throws from the XML
    ''' reads. Callers can call this repeatedly after pushPayments with the same sn and posuuid.
    ''' </summary>
    Public Function queryPayments(ByVal sn As String, ByVal posuuid As String) As Boolean
        Dim md5key As String = WELSALIXAdmin3x.varAlipayMD5Key
        Dim trade_no As String = sn & posuuid
        Dim partner As String = WELSALIXAdmin3x.varAlipayPartnerID
        Dim service As String = "alipay.acquire.overseas.query"

        ' Only four parameters are signed, and their keys are in ascending order. The MD5 key is
        ' appended in the same way as in pushPayments.
        Dim signstring As String = ""
        signstring = signstring & "_input_charset=UTF-8"
        signstring = signstring & "&partner=" & partner
        signstring = signstring & "&partner_trans_id=" & trade_no
        signstring = signstring & "&service=" & service

        Dim request_url As New System.Uri(WELSALIXAdmin3x.varAlipayRequestGateway)
        Dim cMD5 As New md5Conversion
        Dim md5 As String = cMD5.convertToMD5(signstring & md5key)
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(request_url)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        ' None of these values are URL-encoded, unlike the free-text fields in pushPayments, and
        ' the order matches the signed string.
        Dim bytes() As Byte = encoding.GetBytes("_input_charset=UTF-8&partner=" & partner & "&partner_trans_id=" & trade_no & "&service=" & service & "&sign_type=MD5&sign=" & md5)
        Dim newStream As Stream = Nothing

        Dim responseData As String = ""
        Dim response As System.Net.WebResponse
        Dim responseFromServer As String
        Dim reader As StreamReader

        ' This follows the same send-and-read sequence as pushPayments. Failures are swallowed and
        ' leave responseData empty.
        Try
            request.ContentLength = bytes.Length
            newStream = request.GetRequestStream()
            newStream.Write(bytes, 0, bytes.Length)
            response = request.GetResponse()
            reader = New StreamReader(response.GetResponseStream())
            responseFromServer = reader.ReadToEnd().Trim()
            responseData = responseFromServer
        Catch ex As Exception
        End Try

        ' As in pushPayments, closing a stream that was never opened raises an exception, which is
        ' shown in a message box.
        Try
            newStream.Close()
        Catch exx As Exception
            MsgBox(exx.Message)
        End Try

        '_____________________Parsing XML_______________________
        Dim TextWriter As New StringBuilder
        ' The first pass reads is_success and then, only if it is "T", a result_code that must
        ' appear after it in the document.
        Dim xmlReader As XmlReader = XmlReader.Create(New StringReader(responseData))
        Dim issuccess As String = ""
        Dim resultcode As String = ""
        Dim tradestatus As String = ""

        Using xmlReader

            xmlReader.ReadToFollowing("is_success")
            issuccess = xmlReader.ReadElementContentAsString()
            If issuccess = "T" Then

                xmlReader.ReadToFollowing("result_code")
                resultcode = xmlReader.ReadElementContentAsString()

            End If

        End Using

        ' The status element is read with a fresh reader, so its position relative to result_code
        ' does not matter. If result_code is not SUCCESS, tradestatus stays empty and the method
        ' returns False.
        If resultcode = "SUCCESS" Then
            xmlReader = XmlReader.Create(New StringReader(responseData))
            Using xmlReader
                xmlReader.ReadToFollowing("alipay_trans_status")
                tradestatus = xmlReader.ReadElementContentAsString()
            End Using
        End If

        ' Only this exact status string counts as paid. Any other value returns False, including
        ' statuses that may still change later.
        If tradestatus = "TRADE_SUCCESS" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds a new list on every call, so a caller can change or re-sort its copy without
    ''' affecting later calls. Each key is a display label ending in " - " and the code, and each
    ''' value is that same code as an integer. For example, "Bakeries - 5462" pairs with 5462.
    ''' Entries run in ascending order of code. This class never reads the list itself, while
    ''' pushPayments sends the stored industry setting as secondary_merchant_industry.
    ''' </summary>
    Public Function alipayMerchantIndustryList() As List(Of KeyValuePair(Of String, Integer))
        Dim industryList = New List(Of KeyValuePair(Of String, Integer))()
        ' The first and lowest code in the list. A control bound to this list shows entries in the
        ' order they are added here.
        industryList.Add(New KeyValuePair(Of String, Integer)("Veterinary services - 742", 742))
        industryList.Add(New KeyValuePair(Of String, Integer)("Wine producers - 743", 743))
        industryList.Add(New KeyValuePair(Of String, Integer)("Champagne producers - 744", 744))
        industryList.Add(New KeyValuePair(Of String, Integer)("Landscaping and horticultural services - 780", 780))
        industryList.Add(New KeyValuePair(Of String, Integer)("Heating, plumbing and air-conditioning contractors - 1711", 1711))
        industryList.Add(New KeyValuePair(Of String, Integer)("Electrical contractors - 1731", 1731))
        industryList.Add(New KeyValuePair(Of String, Integer)("Masonry, stonework, tile setting, plastering and insulation contractors - 1740", 1740))
        industryList.Add(New KeyValuePair(Of String, Integer)("Carpentry contractors - 1750", 1750))
        industryList.Add(New KeyValuePair(Of String, Integer)("Roofing, siding and sheet metal work contractors - 1761", 1761))
        industryList.Add(New KeyValuePair(Of String, Integer)("Concrete work contractors - 1771", 1771))
        industryList.Add(New KeyValuePair(Of String, Integer)("Special trade contractors - not elsewhere classified - 1799", 1799))
        industryList.Add(New KeyValuePair(Of String, Integer)("Miscellaneous publishing and printing services - 2741", 2741))
        industryList.Add(New KeyValuePair(Of String, Integer)("Typesetting, platemaking and related services - 2791", 2791))
        industryList.Add(New KeyValuePair(Of String, Integer)("Speciality cleaning, polishing and sanitation preparations - 2842", 2842))
        industryList.Add(New KeyValuePair(Of String, Integer)("Railroads - 4011", 4011))
        industryList.Add(New KeyValuePair(Of String, Integer)("Local and suburban commuter passenger transportation, including ferries - 4111", 4111))
        industryList.Add(New KeyValuePair(Of String, Integer)("Passenger railways - 4112", 4112))
        industryList.Add(New KeyValuePair(Of String, Integer)("Ambulance services - 4119", 4119))
        industryList.Add(New KeyValuePair(Of String, Integer)("Taxi-cabs and limousines - 4121", 4121))
        industryList.Add(New KeyValuePair(Of String, Integer)("Bus lines - 4131", 4131))
        industryList.Add(New KeyValuePair(Of String, Integer)("Motor freight carriers and trucking - local and long distance, moving and storage companies and local delivery - 4214", 4214))
        industryList.Add(New KeyValuePair(Of String, Integer)("Courier services - air and ground and freight forwarders - 4215", 4215))
        industryList.Add(New KeyValuePair(Of String, Integer)("Public warehousing and storage - farm products, refrigerated goods and household goods - 4225", 4225))
        industryList.Add(New KeyValuePair(Of String, Integer)("Steamships and cruise lines - 4411", 4411))
        industryList.Add(New KeyValuePair(Of String, Integer)("Boat rentals and leasing - 4457", 4457))
        industryList.Add(New KeyValuePair(Of String, Integer)("Marinas, marine service and supplies - 4468", 4468))
        industryList.Add(New KeyValuePair(Of String, Integer)("Airlines and air carriers - 4511", 4511))
        industryList.Add(New KeyValuePair(Of String, Integer)("Airports, flying fields and airport terminals - 4582", 4582))
        industryList.Add(New KeyValuePair(Of String, Integer)("Travel agencies and tour operators - 4722", 4722))
        industryList.Add(New KeyValuePair(Of String, Integer)("Tolls and bridge fees - 4784", 4784))
        industryList.Add(New KeyValuePair(Of String, Integer)("Transportation services - not elsewhere classified - 4789", 4789))
        industryList.Add(New KeyValuePair(Of String, Integer)("Telecommunication equipment and telephone sales - 4812", 4812))
        industryList.Add(New KeyValuePair(Of String, Integer)("Telecommunication services - 4814", 4814))
        industryList.Add(New KeyValuePair(Of String, Integer)("Monthly summary telephone charges - 4815", 4815))
        industryList.Add(New KeyValuePair(Of String, Integer)("Computer network information services - 4816", 4816))
        industryList.Add(New KeyValuePair(Of String, Integer)("Telegraph services - 4821", 4821))
        industryList.Add(New KeyValuePair(Of String, Integer)("Cable and other pay television services - 4899", 4899))
        industryList.Add(New KeyValuePair(Of String, Integer)("Utilities - electric, gas, water and sanitary - 4900", 4900))
        industryList.Add(New KeyValuePair(Of String, Integer)("Motor vehicle supplies and new parts - 5013", 5013))
        industryList.Add(New KeyValuePair(Of String, Integer)("Office and commercial furniture - 5021", 5021))
        industryList.Add(New KeyValuePair(Of String, Integer)("Construction materials - not elsewhere classified - 5039", 5039))
        industryList.Add(New KeyValuePair(Of String, Integer)("Office, photographic, photocopy and microfilm equipment - 5044", 5044))
        industryList.Add(New KeyValuePair(Of String, Integer)("Computers, computer peripheral equipment - not elsewhere classified - 5045", 5045))
        industryList.Add(New KeyValuePair(Of String, Integer)("Commercial equipment - not elsewhere classified - 5046", 5046))
        industryList.Add(New KeyValuePair(Of String, Integer)("Dental laboratory medical ophthalmic hospital equipment and supplies - 5047", 5047))
        industryList.Add(New KeyValuePair(Of String, Integer)("Metal service centres and offices - 5051", 5051))
        industryList.Add(New KeyValuePair(Of String, Integer)("Electrical parts and equipment - 5065", 5065))
        industryList.Add(New KeyValuePair(Of String, Integer)("Hardware equipment and supplies - 5072", 5072))
        industryList.Add(New KeyValuePair(Of String, Integer)("Plumbing and heating equipment and supplies - 5074", 5074))
        industryList.Add(New KeyValuePair(Of String, Integer)("Industrial supplies - not elsewhere classified - 5085", 5085))
        industryList.Add(New KeyValuePair(Of String, Integer)("Precious stones and metals, watches and jewellery - 5094", 5094))
        industryList.Add(New KeyValuePair(Of String, Integer)("Durable goods - not elsewhere classified - 5099", 5099))
        industryList.Add(New KeyValuePair(Of String, Integer)("Stationery, office supplies and printing and writing paper - 5111", 5111))
        industryList.Add(New KeyValuePair(Of String, Integer)("Drugs, drug proprietors - 5122", 5122))
        industryList.Add(New KeyValuePair(Of String, Integer)("Piece goods, notions and other dry goods - 5131", 5131))
        industryList.Add(New KeyValuePair(Of String, Integer)("Men’s, women’s and children’s uniforms and commercial clothing - 5137", 5137))
        industryList.Add(New KeyValuePair(Of String, Integer)("Commercial footwear - 5139", 5139))
        industryList.Add(New KeyValuePair(Of String, Integer)("Chemicals and allied products - not elsewhere classified - 5169", 5169))
        industryList.Add(New KeyValuePair(Of String, Integer)("Books, periodicals and newspapers - 5192", 5192))
        industryList.Add(New KeyValuePair(Of String, Integer)("Florists’ supplies, nursery stock and flowers - 5193", 5193))
        industryList.Add(New KeyValuePair(Of String, Integer)("Paints, varnishes and supplies - 5198", 5198))
        industryList.Add(New KeyValuePair(Of String, Integer)("Non-durable goods - not elsewhere classified - 5199", 5199))
        industryList.Add(New KeyValuePair(Of String, Integer)("Home supply warehouse outlets - 5200", 5200))
        industryList.Add(New KeyValuePair(Of String, Integer)("Lumber and building materials outlets - 5211", 5211))
        industryList.Add(New KeyValuePair(Of String, Integer)("Glass, paint and wallpaper shops - 5231", 5231))
        industryList.Add(New KeyValuePair(Of String, Integer)("Hardware shops - 5251", 5251))
        industryList.Add(New KeyValuePair(Of String, Integer)("Lawn and garden supplies outlets, including nurseries - 5261", 5261))
        industryList.Add(New KeyValuePair(Of String, Integer)("Mobile home dealers - 5271", 5271))
        industryList.Add(New KeyValuePair(Of String, Integer)("Wholesale clubs - 5300", 5300))
        industryList.Add(New KeyValuePair(Of String, Integer)("Duty-free shops - 5309", 5309))
        industryList.Add(New KeyValuePair(Of String, Integer)("Discount shops - 5310", 5310))
        industryList.Add(New KeyValuePair(Of String, Integer)("Department stores - 5311", 5311))
        industryList.Add(New KeyValuePair(Of String, Integer)("Variety stores - 5331", 5331))
        industryList.Add(New KeyValuePair(Of String, Integer)("Miscellaneous general merchandise - 5399", 5399))
        ' A label and its integer must be changed together, because the label repeats the code as
        ' text and nothing checks that the two agree.
        industryList.Add(New KeyValuePair(Of String, Integer)("Groceries and supermarkets - 5411", 5411))
        industryList.Add(New KeyValuePair(Of String, Integer)("Freezer and locker meat provisioners - 5422", 5422))
        industryList.Add(New KeyValuePair(Of String, Integer)("Candy, nut and confectionery shops - 5441", 5441))
        industryList.Add(New KeyValuePair(Of String, Integer)("Dairies - 5451", 5451))
        industryList.Add(New KeyValuePair(Of String, Integer)("Bakeries - 5462", 5462))
        industryList.Add(New KeyValuePair(Of String, Integer)("Miscellaneous food shops - convenience and speciality retail outlets - 5499", 5499))
        industryList.Add(New KeyValuePair(Of String, Integer)("Car and truck dealers (new and used) sales, services, repairs, parts and leasing - 5511", 5511))
        industryList.Add(New KeyValuePair(Of String, Integer)("Car and truck dealers (used only) sales, service, repairs, parts and leasing - 5521", 5521))
        industryList.Add(New KeyValuePair(Of String, Integer)("Auto and home supply outlets - 5531", 5531))
        industryList.Add(New KeyValuePair(Of String, Integer)("Automotive tyre outlets - 5532", 5532))
        industryList.Add(New KeyValuePair(Of String, Integer)("Automotive parts and accessories outlets - 5533", 5533))
        industryList.Add(New KeyValuePair(Of String, Integer)("Service stations (with or without ancillary services) - 5541", 5541))
        industryList.Add(New KeyValuePair(Of String, Integer)("Automated fuel dispensers - 5542", 5542))
        industryList.Add(New KeyValuePair(Of String, Integer)("Boat dealers - 5551", 5551))
        industryList.Add(New KeyValuePair(Of String, Integer)("Camper, recreational and utility trailer dealers - 5561", 5561))
        industryList.Add(New KeyValuePair(Of String, Integer)("Motorcycle shops and dealers - 5571", 5571))
        industryList.Add(New KeyValuePair(Of String, Integer)("Motor home dealers - 5592", 5592))
        industryList.Add(New KeyValuePair(Of String, Integer)("Snowmobile dealers - 5598", 5598))
        industryList.Add(New KeyValuePair(Of String, Integer)("Miscellaneous automotive, aircraft and farm equipment dealers -not elsewhere classified - 5599", 5599))
        industryList.Add(New KeyValuePair(Of String, Integer)("Men’s and boys’ clothing and accessory shops - 5611", 5611))
        industryList.Add(New KeyValuePair(Of String, Integer)("Women’s ready-to-wear shops - 5621", 5621))
        industryList.Add(New KeyValuePair(Of String, Integer)("Women’s accessory and speciality shops - 5631", 5631))
        industryList.Add(New KeyValuePair(Of String, Integer)("Children’s and infants’ wear shops - 5641", 5641))
        industryList.Add(New KeyValuePair(Of String, Integer)("Family clothing shops - 5651", 5651))
        industryList.Add(New KeyValuePair(Of String, Integer)("Sports and riding apparel shops - 5655", 5655))
        industryList.Add(New KeyValuePair(Of String, Integer)("Shoe shops - 5661", 5661))
        industryList.Add(New KeyValuePair(Of String, Integer)("Furriers and fur shops - 5681", 5681))
        industryList.Add(New KeyValuePair(Of String, Integer)("Men’s and women’s clothing shops - 5691", 5691))
        industryList.Add(New KeyValuePair(Of String, Integer)("Tailors, seamstresses, mending and alterations - 5697", 5697))
        industryList.Add(New KeyValuePair(Of String, Integer)("Wig and toupee shops - 5698", 5698))
        industryList.Add(New KeyValuePair(Of String, Integer)("Miscellaneous apparel and accessory shops - 5699", 5699))
        industryList.Add(New KeyValuePair(Of String, Integer)("Furniture, home furnishings and equipment shops and manufacturers, except appliances - 5712", 5712))
        industryList.Add(New KeyValuePair(Of String, Integer)("Floor covering services - 5713", 5713))
        industryList.Add(New KeyValuePair(Of String, Integer)("Drapery, window covering and upholstery shops - 5714", 5714))
        industryList.Add(New KeyValuePair(Of String, Integer)("Alcoholic beverage wholesalers - 5715", 5715))
        industryList.Add(New KeyValuePair(Of String, Integer)("Fireplaces, fireplace screens and accessories shops - 5718", 5718))
        industryList.Add(New KeyValuePair(Of String, Integer)("Miscellaneous home furnishing speciality shops - 5719", 5719))
        industryList.Add(New KeyValuePair(Of String, Integer)("Household appliance shops - 5722", 5722))
        industryList.Add(New KeyValuePair(Of String, Integer)("Electronics shops - 5732", 5732))
        industryList.Add(New KeyValuePair(Of String, Integer)("Music shops - musical instruments, pianos and sheet music - 5733", 5733))
        industryList.Add(New KeyValuePair(Of String, Integer)("Computer software outlets - 5734", 5734))
        industryList.Add(New KeyValuePair(Of String, Integer)("Record shops - 5735", 5735))
        industryList.Add(New KeyValuePair(Of String, Integer)("Caterers - 5811", 5811))
        industryList.Add(New KeyValuePair(Of String, Integer)("Eating places and restaurants - 5812", 5812))
        industryList.Add(New KeyValuePair(Of String, Integer)("Drinking places (alcoholic beverages) - bars, taverns, night-clubs, cocktail lounges and discothèques - 5813", 5813))
        industryList.Add(New KeyValuePair(Of String, Integer)("Fast food restaurants - 5814", 5814))
        industryList.Add(New KeyValuePair(Of String, Integer)("Digital Goods-Media, Books, Movies, Music - 5815", 5815))
        industryList.Add(New KeyValuePair(Of String, Integer)("Digital Goods-Games - 5816", 5816))
        industryList.Add(New KeyValuePair(Of String, Integer)("Digital Goods-Software Applications (excluding games) - 5817", 5817))
        industryList.Add(New KeyValuePair(Of String, Integer)("Digital Goods-Multi-Category - 5818", 5818))
        industryList.Add(New KeyValuePair(Of String, Integer)("Drug stores and pharmacies - 5912", 5912))
        industryList.Add(New KeyValuePair(Of String, Integer)("Package shops - beer, wine and liquor - 5921", 5921))
        industryList.Add(New KeyValuePair(Of String, Integer)("Used merchandise and second-hand shops - 5931", 5931))
        industryList.Add(New KeyValuePair(Of String, Integer)("Wrecking and salvage yards - 5935", 5935))
        industryList.Add(New KeyValuePair(Of String, Integer)("Antique reproduction shops - 5937", 5937))
        industryList.Add(New KeyValuePair(Of String, Integer)("Bicycle shops - sales and service - 5940", 5940))
        industryList.Add(New KeyValuePair(Of String, Integer)("Sporting goods shops - 5941", 5941))
        industryList.Add(New KeyValuePair(Of String, Integer)("Bookshops - 5942", 5942))
        industryList.Add(New KeyValuePair(Of String, Integer)("Stationery, office and school supply shops - 5943", 5943))
        industryList.Add(New KeyValuePair(Of String, Integer)("Jewellery, watch, clock and silverware shops - 5944", 5944))
        industryList.Add(New KeyValuePair(Of String, Integer)("Hobby, toy and game shops - 5945", 5945))
        industryList.Add(New KeyValuePair(Of String, Integer)("Camera and photographic supply shops - 5946", 5946))
        industryList.Add(New KeyValuePair(Of String, Integer)("Gift, card, novelty and souvenir shops - 5947", 5947))
        industryList.Add(New KeyValuePair(Of String, Integer)("Luggage and leather goods shops - 5948", 5948))
        industryList.Add(New KeyValuePair(Of String, Integer)("Sewing, needlework, fabric and piece goods shops - 5949", 5949))
        industryList.Add(New KeyValuePair(Of String, Integer)("Glassware and crystal shops - 5950", 5950))
        industryList.Add(New KeyValuePair(Of String, Integer)("Telemarketing - travel-related arrangement services - 5962", 5962))
        industryList.Add(New KeyValuePair(Of String, Integer)("Door-to-door sales - 5963", 5963))
        industryList.Add(New KeyValuePair(Of String, Integer)("Direct marketing - catalogue merchants - 5964", 5964))
        industryList.Add(New KeyValuePair(Of String, Integer)("Direct marketing - combination catalogue and retail merchants - 5965", 5965))
        industryList.Add(New KeyValuePair(Of String, Integer)("Direct marketing - outbound telemarketing merchants - 5966", 5966))
        industryList.Add(New KeyValuePair(Of String, Integer)("Direct marketing - inbound telemarketing merchants - 5967", 5967))
        industryList.Add(New KeyValuePair(Of String, Integer)("Direct marketing - continuity subscription merchants - 5968", 5968))
        industryList.Add(New KeyValuePair(Of String, Integer)("Direct marketing direct marketers - not elsewhere classified - 5969", 5969))
        industryList.Add(New KeyValuePair(Of String, Integer)("Artist supply and craft shops - 5970", 5970))
        industryList.Add(New KeyValuePair(Of String, Integer)("Art dealers and galleries - 5971", 5971))
        industryList.Add(New KeyValuePair(Of String, Integer)("Stamp and coin shops - 5972", 5972))
        industryList.Add(New KeyValuePair(Of String, Integer)("Religious goods and shops - 5973", 5973))
        industryList.Add(New KeyValuePair(Of String, Integer)("Hearing aids - sales, service and supplies - 5975", 5975))
        industryList.Add(New KeyValuePair(Of String, Integer)("Orthopaedic goods and prosthetic devices - 5976", 5976))
        industryList.Add(New KeyValuePair(Of String, Integer)("Cosmetic shops - 5977", 5977))
        industryList.Add(New KeyValuePair(Of String, Integer)("Typewriter outlets - sales, service and rentals - 5978", 5978))
        industryList.Add(New KeyValuePair(Of String, Integer)("Fuel dealers - fuel oil, wood, coal and liquefied petroleum - 5983", 5983))
        industryList.Add(New KeyValuePair(Of String, Integer)("Florists - 5992", 5992))
        industryList.Add(New KeyValuePair(Of String, Integer)("Cigar shops and stands - 5993", 5993))
        industryList.Add(New KeyValuePair(Of String, Integer)("Newsagents and news-stands - 5994", 5994))
        industryList.Add(New KeyValuePair(Of String, Integer)("Pet shops, pet food and supplies - 5995", 5995))
        industryList.Add(New KeyValuePair(Of String, Integer)("Swimming pools - sales, supplies and services - 5996", 5996))
        industryList.Add(New KeyValuePair(Of String, Integer)("Electric razor shops - sales and service - 5997", 5997))
        industryList.Add(New KeyValuePair(Of String, Integer)("Tent and awning shops - 5998", 5998))
        industryList.Add(New KeyValuePair(Of String, Integer)("Miscellaneous and speciality retail outlets - 5999", 5999))
        ' Codes jump from 5999 to 7011 here. The list contains only the codes written out and
        ' makes no attempt to fill the ranges between them.
        industryList.Add(New KeyValuePair(Of String, Integer)("Lodging - hotels, motels and resorts - 7011", 7011))
        industryList.Add(New KeyValuePair(Of String, Integer)("Sporting and recreational camps - 7032", 7032))
        industryList.Add(New KeyValuePair(Of String, Integer)("Trailer parks and camp-sites - 7033", 7033))
        industryList.Add(New KeyValuePair(Of String, Integer)("Laundry, cleaning and garment services - 7210", 7210))
        industryList.Add(New KeyValuePair(Of String, Integer)("Laundry services - family and commercial - 7211", 7211))
        industryList.Add(New KeyValuePair(Of String, Integer)("Dry cleaners - 7216", 7216))
        industryList.Add(New KeyValuePair(Of String, Integer)("Carpet and upholstery cleaning - 7217", 7217))
        industryList.Add(New KeyValuePair(Of String, Integer)("Photographic studios - 7221", 7221))
        industryList.Add(New KeyValuePair(Of String, Integer)("Beauty and barber shops - 7230", 7230))
        industryList.Add(New KeyValuePair(Of String, Integer)("Shoe repair shops, shoe shine parlours and hat cleaning shops - 7251", 7251))
        industryList.Add(New KeyValuePair(Of String, Integer)("Funeral services and crematoriums - 7261", 7261))
        industryList.Add(New KeyValuePair(Of String, Integer)("Dating and escort services - 7273", 7273))
        industryList.Add(New KeyValuePair(Of String, Integer)("Buying and shopping services and clubs - 7278", 7278))
        industryList.Add(New KeyValuePair(Of String, Integer)("Babysitting and housekeeping services - 7295", 7295))
        industryList.Add(New KeyValuePair(Of String, Integer)("Clothing rentals - costumes, uniforms and formal wear - 7296", 7296))
        industryList.Add(New KeyValuePair(Of String, Integer)("Massage parlours - 7297", 7297))
        industryList.Add(New KeyValuePair(Of String, Integer)("Health and beauty spas - 7298", 7298))
        industryList.Add(New KeyValuePair(Of String, Integer)("Miscellaneous personal services - not elsewhere classified - 7299", 7299))
        industryList.Add(New KeyValuePair(Of String, Integer)("Advertising services - 7311", 7311))
        industryList.Add(New KeyValuePair(Of String, Integer)("Commercial photography, art and graphics - 7333", 7333))
        industryList.Add(New KeyValuePair(Of String, Integer)("Quick copy, reproduction and blueprinting services - 7338", 7338))
        industryList.Add(New KeyValuePair(Of String, Integer)("Stenographic and secretarial support services - 7339", 7339))
        industryList.Add(New KeyValuePair(Of String, Integer)("Exterminating and disinfecting services - 7342", 7342))
        industryList.Add(New KeyValuePair(Of String, Integer)("Cleaning, maintenance and janitorial services - 7349", 7349))
        industryList.Add(New KeyValuePair(Of String, Integer)("Employment agencies and temporary help services - 7361", 7361))
        industryList.Add(New KeyValuePair(Of String, Integer)("Computer programming, data processing and integrated systems design services - 7372", 7372))
        industryList.Add(New KeyValuePair(Of String, Integer)("Information retrieval services - 7375", 7375))
        industryList.Add(New KeyValuePair(Of String, Integer)("Computer maintenance and repair services - not elsewhere classified - 7379", 7379))
        industryList.Add(New KeyValuePair(Of String, Integer)("Management, consulting and public relations services - 7392", 7392))
        industryList.Add(New KeyValuePair(Of String, Integer)("Detective agencies, protective agencies and security services, including armoured cars and guard dogs - 7393", 7393))
        industryList.Add(New KeyValuePair(Of String, Integer)("Equipment, tool, furniture and appliance rentals and leasing - 7394", 7394))
        industryList.Add(New KeyValuePair(Of String, Integer)("Photofinishing laboratories and photo developing - 7395", 7395))
        industryList.Add(New KeyValuePair(Of String, Integer)("Business services - not elsewhere classified - 7399", 7399))
        industryList.Add(New KeyValuePair(Of String, Integer)("Reserved for national use - 7511", 7511))
        industryList.Add(New KeyValuePair(Of String, Integer)("Automobile rentals - 7512", 7512))
        industryList.Add(New KeyValuePair(Of String, Integer)("Truck and utility trailer rentals - 7513", 7513))
        industryList.Add(New KeyValuePair(Of String, Integer)("Motor home and recreational vehicle rentals - 7519", 7519))
        industryList.Add(New KeyValuePair(Of String, Integer)("Parking lots and garages - 7523", 7523))
        industryList.Add(New KeyValuePair(Of String, Integer)("Automotive body repair shops - 7531", 7531))
        industryList.Add(New KeyValuePair(Of String, Integer)("Tyre retreading and repair shops - 7534", 7534))
        industryList.Add(New KeyValuePair(Of String, Integer)("Automotive paint shops - 7535", 7535))
        industryList.Add(New KeyValuePair(Of String, Integer)("Automotive service shops (non-dealer) - 7538", 7538))
        industryList.Add(New KeyValuePair(Of String, Integer)("Car washes - 7542", 7542))
        industryList.Add(New KeyValuePair(Of String, Integer)("Towing services - 7549", 7549))
        industryList.Add(New KeyValuePair(Of String, Integer)("Electronics repair shops - 7622", 7622))
        industryList.Add(New KeyValuePair(Of String, Integer)("Air conditioning and refrigeration repair shops - 7623", 7623))
        industryList.Add(New KeyValuePair(Of String, Integer)("Electrical and small appliance repair shops - 7629", 7629))
        industryList.Add(New KeyValuePair(Of String, Integer)("Watch, clock and jewellery repair shops - 7631", 7631))
        industryList.Add(New KeyValuePair(Of String, Integer)("Furniture reupholstery, repair and refinishing - 7641", 7641))
        industryList.Add(New KeyValuePair(Of String, Integer)("Welding services - 7692", 7692))
        industryList.Add(New KeyValuePair(Of String, Integer)("Miscellaneous repair shops and related services - 7699", 7699))
        industryList.Add(New KeyValuePair(Of String, Integer)("Motion picture and video tape production and distribution - 7829", 7829))
        industryList.Add(New KeyValuePair(Of String, Integer)("Motion picture theatres - 7832", 7832))
        industryList.Add(New KeyValuePair(Of String, Integer)("Video tape rentals - 7841", 7841))
        industryList.Add(New KeyValuePair(Of String, Integer)("Dance halls, studios and schools - 7911", 7911))
        industryList.Add(New KeyValuePair(Of String, Integer)("Theatrical producers (except motion pictures) and ticket agencies - 7922", 7922))
        industryList.Add(New KeyValuePair(Of String, Integer)("Bands, orchestras and miscellaneous entertainers - not elsewhere classified - 7929", 7929))
        industryList.Add(New KeyValuePair(Of String, Integer)("Billiard and pool establishments - 7932", 7932))
        industryList.Add(New KeyValuePair(Of String, Integer)("Bowling alleys - 7933", 7933))
        industryList.Add(New KeyValuePair(Of String, Integer)("Commercial sports, professional sports clubs, athletic fields and sports promoters - 7941", 7941))
        industryList.Add(New KeyValuePair(Of String, Integer)("Tourist attractions and exhibits - 7991", 7991))
        industryList.Add(New KeyValuePair(Of String, Integer)("Public golf courses - 7992", 7992))
        industryList.Add(New KeyValuePair(Of String, Integer)("Video amusement game supplies - 7993", 7993))
        industryList.Add(New KeyValuePair(Of String, Integer)("Video game arcades and establishments - 7994", 7994))
        industryList.Add(New KeyValuePair(Of String, Integer)("Amusement parks, circuses, carnivals and fortune tellers - 7996", 7996))
        industryList.Add(New KeyValuePair(Of String, Integer)("Membership clubs (sports, recreation, athletic), country clubs and private golf courses - 7997", 7997))
        industryList.Add(New KeyValuePair(Of String, Integer)("Aquariums, seaquariums and dolphinariums - 7998", 7998))
        industryList.Add(New KeyValuePair(Of String, Integer)("Recreation services - not elsewhere classified - 7999", 7999))
        industryList.Add(New KeyValuePair(Of String, Integer)("Doctors and physicians - not elsewhere classified - 8011", 8011))
        industryList.Add(New KeyValuePair(Of String, Integer)("Dentists and orthodontists - 8021", 8021))
        industryList.Add(New KeyValuePair(Of String, Integer)("Osteopaths - 8031", 8031))
        industryList.Add(New KeyValuePair(Of String, Integer)("Chiropractors - 8041", 8041))
        industryList.Add(New KeyValuePair(Of String, Integer)("Optometrists and ophthalmologists - 8042", 8042))
        industryList.Add(New KeyValuePair(Of String, Integer)("Opticians, optical goods and eyeglasses - 8043", 8043))
        industryList.Add(New KeyValuePair(Of String, Integer)("Podiatrists and chiropodists - 8049", 8049))
        industryList.Add(New KeyValuePair(Of String, Integer)("Nursing and personal care facilities - 8050", 8050))
        industryList.Add(New KeyValuePair(Of String, Integer)("Hospitals - 8062", 8062))
        industryList.Add(New KeyValuePair(Of String, Integer)("Medical and dental laboratories - 8071", 8071))
        industryList.Add(New KeyValuePair(Of String, Integer)("Medical services and health practitioners - not elsewhere classified - 8099", 8099))
        industryList.Add(New KeyValuePair(Of String, Integer)("Legal services and attorneys - 8111", 8111))
        industryList.Add(New KeyValuePair(Of String, Integer)("Elementary and secondary schools - 8211", 8211))
        industryList.Add(New KeyValuePair(Of String, Integer)("Colleges, universities, professional schools and junior colleges - 8220", 8220))
        industryList.Add(New KeyValuePair(Of String, Integer)("Correspondence schools - 8241", 8241))
        industryList.Add(New KeyValuePair(Of String, Integer)("Business and secretarial schools - 8244", 8244))
        industryList.Add(New KeyValuePair(Of String, Integer)("Trade and vocational schools - 8249", 8249))
        industryList.Add(New KeyValuePair(Of String, Integer)("Schools and educational services - not elsewhere classified - 8299", 8299))
        industryList.Add(New KeyValuePair(Of String, Integer)("Child care services - 8351", 8351))
        industryList.Add(New KeyValuePair(Of String, Integer)("Civic, social and fraternal associations - 8641", 8641))
        industryList.Add(New KeyValuePair(Of String, Integer)("Automobile associations - 8675", 8675))
        industryList.Add(New KeyValuePair(Of String, Integer)("Membership organizations - not elsewhere classified - 8699", 8699))
        industryList.Add(New KeyValuePair(Of String, Integer)("Testing laboratories (non-medical) - 8734", 8734))
        industryList.Add(New KeyValuePair(Of String, Integer)("Architectural, engineering and surveying services - 8911", 8911))
        industryList.Add(New KeyValuePair(Of String, Integer)("Accounting, auditing and bookkeeping services - 8931", 8931))
        industryList.Add(New KeyValuePair(Of String, Integer)("Professional services - not elsewhere classified - 8999", 8999))
        ' The last and highest code. New entries should keep ascending order so that bound lists
        ' stay sorted without extra work by the caller.
        industryList.Add(New KeyValuePair(Of String, Integer)("Government Services - not elsewhere classified - 9399", 9399))

        Return industryList
    End Function

End Class
