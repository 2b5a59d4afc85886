' Talks to the iPay88 payment gateway over SOAP and records the exchanges in the ipay88 table.
' pushPayments and getQRCode build the same entry-page envelope, signed through ipay88Signature,
' post it over TLS 1.2 and read the reply fields with xmlread; they differ only in which reply
' field they hand back. requeryPayments asks the gateway's inquiry service about an earlier
' reference number. After the exchange, saveRequest inserts a row carrying RefNo, which
' saveResponse then updates, while the requery savers append text to the row with that RefNo.
' Merchant code and key come from the global settings object.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml

''' <summary>
''' Holds no fields; each public method builds, sends and logs its own request and passes details
''' back through ByRef arguments.
''' </summary>
Public Class ipay88
    ''' <summary>
    ''' Posts a payment entry request for BarcodeNo and amount and returns the gateway's Status
    ''' text. That is "1" on success, another code from the reply, an empty string when the reply
    ''' has no Status element, or "0" when the HTTP call raises a WebException. On success
    ''' returnDesc gets TransId, otherwise ErrDesc or the exception text; returnPaymentID gets the
    ''' reply's PaymentId.
    ''' </summary>
    Public Function pushPayments(ByRef returnDesc As String, ByVal transno As String, ByVal BarcodeNo As String, _
                                 ByVal PaymentId As String, ByVal RefNo As String, ByVal amount As String, _
                                 ByVal ProdDesc As String, _
                                 ByVal UserContact As String, ByVal UserEmail As String, ByVal UserName As String, _
                                 ByRef returnPaymentID As String) As String
        Dim success As Boolean = True
        Dim xstatus As String = "0"
        Dim objData As Byte()

        ' The envelope is built by plain string concatenation, so caller values go into the XML
        ' exactly as passed, with no escaping of characters such as < or &.
        Dim Soapmsg As String = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:mob=""https://www.mobile88.com"" xmlns:mhp=""http://schemas.datacontract.org/2004/07/MHPHGatewayService.Model"">"
        Soapmsg = Soapmsg & "<soapenv:Header/>"
        Soapmsg = Soapmsg & "<soapenv:Body>"
        Soapmsg = Soapmsg & "<mob:EntryPageFunctionality>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mob:requestModelObj>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:ActionType></mhp:ActionType>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:Amount>" & amount & "</mhp:Amount>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:BackendURL></mhp:BackendURL>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:BarcodeNo>" & BarcodeNo & "</mhp:BarcodeNo>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCCId></mhp:CCCId>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCCOriTokenId></mhp:CCCOriTokenId>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCMonth></mhp:CCMonth>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCName></mhp:CCName>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCNo></mhp:CCNo>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCYear></mhp:CCYear>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CVV2>?</mhp:CVV2>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        ' Currency is the literal MYR here, and the same literal is fed into the signature below,
        ' so the two must change together.
        Soapmsg = Soapmsg & "<mhp:Currency>MYR</mhp:Currency>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:MTLogId></mhp:MTLogId>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:MTVersion></mhp:MTVersion>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:MerchantCode>" & modGlobals.WELSALIXAdmin3x.varIpay88MerchantCode & "</mhp:MerchantCode>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:PaymentId>" & PaymentId & "</mhp:PaymentId>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:ProdDesc>" & ProdDesc & "</mhp:ProdDesc>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:RefNo>" & RefNo & "</mhp:RefNo>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:Remark></mhp:Remark>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        ' The signature hashes the amount with its decimal point removed, while the Amount element
        ' above keeps it: "12.50" is sent as 12.50 but signed as 1250. xField1 and TerminalID are
        ' signed as empty strings, matching the empty xfield1 and TerminalID elements.
        Soapmsg = Soapmsg & "<mhp:Signature>" & ipay88Signature(modGlobals.WELSALIXAdmin3x.varIpay88MerchantKey, modGlobals.WELSALIXAdmin3x.varIpay88MerchantCode, RefNo, amount.ToString.Replace(".", ""), "MYR", "", BarcodeNo, "") & "</mhp:Signature>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        ' This names the hash that GenerateSHA256String computes, so the two must agree.
        Soapmsg = Soapmsg & "<mhp:SignatureType>SHA256</mhp:SignatureType>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:TerminalID></mhp:TerminalID>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:TokenId></mhp:TokenId>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:UserContact>" & UserContact & "</mhp:UserContact>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:UserEmail>" & UserEmail & "</mhp:UserEmail>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:UserName>" & UserName & "</mhp:UserName>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:forexRate></mhp:forexRate>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:lang>UTF-8</mhp:lang>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:xfield1></mhp:xfield1>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:xfield2></mhp:xfield2>"
        Soapmsg = Soapmsg & "</mob:requestModelObj>"
        Soapmsg = Soapmsg & "</mob:EntryPageFunctionality>"
        Soapmsg = Soapmsg & "</soapenv:Body>"
        Soapmsg = Soapmsg & "</soapenv:Envelope>"

        Dim responseXML As String = ""

        Try
            ''SOAPAction: action
            'https://www.mobile88.com/IGatewayService/EntryPageFunctionality
            'Host: payment.ipay88.com.my
            'Content-Type: text/xml;charset=UTF-8

            Dim utf8Enc As New UTF8Encoding()
            Dim byteSoapMsg() As Byte = utf8Enc.GetBytes(Soapmsg)

            objData = System.Text.Encoding.UTF8.GetBytes(Soapmsg)

            ' This sets the protocol for every later ServicePointManager connection in the
            ' process, not only this request.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

            Dim Webreq As Net.HttpWebRequest = Net.WebRequest.Create("https://payment.ipay88.com.my/ePayment/WebService/MHGatewayService/GatewayService.svc")
            Webreq.Method = "POST"
            Webreq.ContentType = "text/xml;charset=UTF-8"
            Webreq.Headers.Add("SOAPAction", "https://www.mobile88.com/IGatewayService/EntryPageFunctionality")
            ' ContentLength is the UTF-8 byte count, not the character count, so non-ASCII text in
            ' ProdDesc or UserName still matches the body written below.
            Webreq.ContentLength = byteSoapMsg.Length
            Webreq.Host = "payment.ipay88.com.my"
            Webreq.KeepAlive = True
            ' With Expect100Continue off, the body is sent at once instead of after waiting for a
            ' 100-Continue reply.
            Webreq.ServicePoint.Expect100Continue = False

            Dim reqStream As IO.Stream = Webreq.GetRequestStream()
            reqStream.Write(byteSoapMsg, 0, byteSoapMsg.Length)
            reqStream.Close()

            ' A non-success HTTP status raises WebException here, which skips the parsing and
            ' leaves xstatus at "0".
            Dim webResp As Net.HttpWebResponse = Webreq.GetResponse()
            Dim respStream As New IO.StreamReader(webResp.GetResponseStream())

            responseXML = respStream.ReadToEnd()

            Dim strReturnStatus As String

            ' xmlread matches the prefixed name as written, so these reads rely on the reply using
            ' the a: prefix for its result fields; a missing element yields an empty string.
            strReturnStatus = xmlread(responseXML, "a:Status")

            If strReturnStatus = "1" Then
                returnDesc = xmlread(responseXML, "a:TransId")
            Else
                returnDesc = xmlread(responseXML, "a:ErrDesc")
            End If

            returnPaymentID = xmlread(responseXML, "a:PaymentId")

            xstatus = strReturnStatus
        Catch xx As System.Net.WebException
            returnDesc = xx.ToString
        End Try

        ' saveRequest inserts the row and saveResponse updates it by RefNo, so this order is
        ' required. After a WebException, the logged response is the empty responseXML.
        saveRequest(transno, RefNo, Soapmsg)
        saveResponse(RefNo, responseXML)

        Return xstatus
    End Function

    ''' <summary>
    ''' Sends the same signed entry request as pushPayments. On Status "1" it returns the reply's
    ''' QRCode text instead of a status code. Otherwise it returns the Status (empty if absent), or
    ''' "0" after a WebException, with ErrDesc or the exception text in returnDesc. Callers must
    ''' therefore tell QR text apart from a status code.
    ''' </summary>
    Public Function getQRCode(ByRef returnDesc As String, ByVal transno As String, ByVal BarcodeNo As String, _
                                 ByVal PaymentId As String, ByVal RefNo As String, ByVal amount As String, _
                                 ByVal ProdDesc As String, _
                                 ByVal UserContact As String, ByVal UserEmail As String, ByVal UserName As String) As String
        Dim success As Boolean = True
        Dim xstatus As String = "0"
        Dim objData As Byte()

        Dim Soapmsg As String = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:mob=""https://www.mobile88.com"" xmlns:mhp=""http://schemas.datacontract.org/2004/07/MHPHGatewayService.Model"">"
        Soapmsg = Soapmsg & "<soapenv:Header/>"
        Soapmsg = Soapmsg & "<soapenv:Body>"
        Soapmsg = Soapmsg & "<mob:EntryPageFunctionality>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mob:requestModelObj>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:ActionType></mhp:ActionType>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:Amount>" & amount & "</mhp:Amount>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:BackendURL></mhp:BackendURL>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:BarcodeNo>" & BarcodeNo & "</mhp:BarcodeNo>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCCId></mhp:CCCId>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCCOriTokenId></mhp:CCCOriTokenId>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCMonth></mhp:CCMonth>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCName></mhp:CCName>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCNo></mhp:CCNo>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CCYear></mhp:CCYear>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:CVV2>?</mhp:CVV2>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:Currency>MYR</mhp:Currency>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:MTLogId></mhp:MTLogId>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:MTVersion></mhp:MTVersion>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:MerchantCode>" & modGlobals.WELSALIXAdmin3x.varIpay88MerchantCode & "</mhp:MerchantCode>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:PaymentId>" & PaymentId & "</mhp:PaymentId>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:ProdDesc>" & ProdDesc & "</mhp:ProdDesc>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:RefNo>" & RefNo & "</mhp:RefNo>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:Remark></mhp:Remark>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        ' Signed exactly as in pushPayments: merchant key, merchant code, RefNo, the amount
        ' without its dot, MYR and BarcodeNo, with empty xField1 and TerminalID.
        Soapmsg = Soapmsg & "<mhp:Signature>" & ipay88Signature(modGlobals.WELSALIXAdmin3x.varIpay88MerchantKey, modGlobals.WELSALIXAdmin3x.varIpay88MerchantCode, RefNo, amount.ToString.Replace(".", ""), "MYR", "", BarcodeNo, "") & "</mhp:Signature>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:SignatureType>SHA256</mhp:SignatureType>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:TerminalID></mhp:TerminalID>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:TokenId></mhp:TokenId>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:UserContact>" & UserContact & "</mhp:UserContact>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:UserEmail>" & UserEmail & "</mhp:UserEmail>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:UserName>" & UserName & "</mhp:UserName>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:forexRate></mhp:forexRate>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:lang>UTF-8</mhp:lang>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:xfield1></mhp:xfield1>"
        Soapmsg = Soapmsg & "<!--Optional:-->"
        Soapmsg = Soapmsg & "<mhp:xfield2></mhp:xfield2>"
        Soapmsg = Soapmsg & "</mob:requestModelObj>"
        Soapmsg = Soapmsg & "</mob:EntryPageFunctionality>"
        Soapmsg = Soapmsg & "</soapenv:Body>"
        Soapmsg = Soapmsg & "</soapenv:Envelope>"

        Dim responseXML As String = ""

        ' Reset up front, so an exit through a non-WebException exception leaves it empty rather
        ' than holding the caller's earlier value.
        returnDesc = ""

        Try
            ''SOAPAction: action
            'https://www.mobile88.com/IGatewayService/EntryPageFunctionality
            'Host: payment.ipay88.com.my
            'Content-Type: text/xml;charset=UTF-8

            Dim utf8Enc As New UTF8Encoding()
            Dim byteSoapMsg() As Byte = utf8Enc.GetBytes(Soapmsg)

            objData = System.Text.Encoding.UTF8.GetBytes(Soapmsg)

            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

            Dim Webreq As Net.HttpWebRequest = Net.WebRequest.Create("https://payment.ipay88.com.my/ePayment/WebService/MHGatewayService/GatewayService.svc")
            Webreq.Method = "POST"
            Webreq.ContentType = "text/xml;charset=UTF-8"
            Webreq.Headers.Add("SOAPAction", "https://www.mobile88.com/IGatewayService/EntryPageFunctionality")
            Webreq.ContentLength = byteSoapMsg.Length
            Webreq.Host = "payment.ipay88.com.my"
            Webreq.KeepAlive = True
            Webreq.ServicePoint.Expect100Continue = False

            Dim reqStream As IO.Stream = Webreq.GetRequestStream()
            reqStream.Write(byteSoapMsg, 0, byteSoapMsg.Length)
            reqStream.Close()

            Dim webResp As Net.HttpWebResponse = Webreq.GetResponse()
            Dim respStream As New IO.StreamReader(webResp.GetResponseStream())

            responseXML = respStream.ReadToEnd()

            Dim strReturnStatus As String

            strReturnStatus = xmlread(responseXML, "a:Status")

            If strReturnStatus = "1" Then
                ' The QR payload goes back through both returnDesc and the function result.
                returnDesc = xmlread(responseXML, "a:QRCode")
                xstatus = returnDesc
            Else
                returnDesc = xmlread(responseXML, "a:ErrDesc")
                xstatus = strReturnStatus
            End If
        Catch xx As System.Net.WebException
            returnDesc = xx.ToString
        End Try

        ' The logged response has its QRValue content blanked by saveResponse, while the QRCode
        ' text returned above is left as received.
        saveRequest(transno, RefNo, Soapmsg)
        saveResponse(RefNo, responseXML)

        Return xstatus
    End Function

    ''' <summary>
    ''' Inserts one new row per call, with a fresh GUID, the company id from the global settings and
    ''' empty response and requery columns. created_on holds the local time as text, and offline is
    ''' set to '1'. A second request with the same RefNo adds another row, and saveResponse then
    ''' updates every row with that RefNo.
    ''' </summary>
    Private Sub saveRequest(ByVal transno As String, ByVal RefNo As String, ByVal soapStr As String)
        Dim cmd3 As SqlClient.SqlCommand
        ' getlzcmd supplies the command and its connection, which is opened and closed here around
        ' the single statement.
        cmd3 = modGlobals.DB.getlzcmd
        cmd3.Connection.Open()
        ' Clearing first makes the parameter list hold only the ones added below.
        cmd3.Parameters.Clear()
        ' created_on is formatted from the local clock as yyyy-MM-dd HH:mm:ss and placed straight
        ' into the SQL text, while the other values go through parameters.
        cmd3.CommandText = "insert into ipay88(ipay88_uuid, companyid, ipay88_transno, ipay88_refno, ipay88_request, ipay88_response, ipay88_requery_request, ipay88_requery_response, created_on, offline) values(@uuid, @companyid, @transno, @refno, @request, '', '', '', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
        cmd3.Parameters.AddWithValue("@uuid", Guid.NewGuid.ToString)
        ' If(x, "") turns Nothing into an empty string, since a parameter whose value is Nothing
        ' is treated as not supplied and the insert fails.
        cmd3.Parameters.AddWithValue("@companyid", If(modGlobals.WELSALIX3x.companyid, ""))
        cmd3.Parameters.AddWithValue("@transno", If(transno, ""))
        cmd3.Parameters.AddWithValue("@refno", If(RefNo, ""))
        cmd3.Parameters.AddWithValue("@request", If(soapStr, ""))
        cmd3.ExecuteNonQuery()
        cmd3.Connection.Close()
    End Sub

    ''' <summary>
    ''' Writes the reply into the rows that saveRequest created for RefNo; with no such row, the
    ''' update changes nothing.
    ''' </summary>
    Private Sub saveResponse(ByVal RefNo As String, ByVal soapStr As String)
        Dim cmd3 As SqlClient.SqlCommand
        cmd3 = modGlobals.DB.getlzcmd
        cmd3.Connection.Open()
        ' Each QRValue element's content is emptied before storing: "<a:QRValue>abc</a:QRValue>"
        ' becomes "<a:QRValue></a:QRValue>". Because . does not cross line breaks without
        ' Singleline, a value that spans lines is kept.
        soapStr = System.Text.RegularExpressions.Regex.Replace(soapStr, "<a:QRValue>(.*?)<\/a:QRValue>", "<a:QRValue></a:QRValue>")
        cmd3.Parameters.Clear()
        cmd3.CommandText = "update ipay88 set ipay88_response = @response where ipay88_refno = @refno;"
        cmd3.Parameters.AddWithValue("@response", If(soapStr, ""))
        cmd3.Parameters.AddWithValue("@refno", If(RefNo, ""))
        cmd3.ExecuteNonQuery()
        cmd3.Connection.Close()
    End Sub

    ''' <summary>
    ''' Asks the gateway's transaction inquiry service about RefNo and amount and returns the
    ''' reply's Status text, with TransId or Errdesc in returnDesc. On a WebException, the result
    ''' stays an empty string and returnDesc holds the exception text.
    ''' </summary>
    Public Function requeryPayments(ByRef returnDesc As String, ByVal RefNo As String, ByVal amount As String) As String
        Dim success As Boolean = True
        Dim xstatus As String = ""
        Dim objData As Byte()

        Dim Soapmsg As String = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:mob=""https://www.mobile88.com"" xmlns:mhp=""http://schemas.datacontract.org/2004/07/MHPHGatewayService.Model"">"
        Soapmsg = Soapmsg & "<soapenv:Header/>"
        Soapmsg = Soapmsg & "<soapenv:Body>"
        ' Unlike the entry request, this body element sits in a default namespace and carries only
        ' merchant code, reference and amount, with no signature.
        Soapmsg = Soapmsg & "<TxDetailsInquiryCardInfo xmlns=""https://www.mobile88.com/epayment/webservice"">"
        Soapmsg = Soapmsg & "<MerchantCode>" & modGlobals.WELSALIXAdmin3x.varIpay88MerchantCode & "</MerchantCode>"
        Soapmsg = Soapmsg & "<ReferenceNo>" & RefNo & "</ReferenceNo>"
        Soapmsg = Soapmsg & "<Amount>" & amount & "</Amount>"
        Soapmsg = Soapmsg & "</TxDetailsInquiryCardInfo>"
        Soapmsg = Soapmsg & "</soapenv:Body>"
        Soapmsg = Soapmsg & "</soapenv:Envelope>"

        Dim responseXML As String = ""

        returnDesc = ""

        Try
            Dim utf8Enc As New UTF8Encoding()
            Dim byteSoapMsg() As Byte = utf8Enc.GetBytes(Soapmsg)

            objData = System.Text.Encoding.UTF8.GetBytes(Soapmsg)

            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

            ' The inquiry uses a different endpoint and SOAPAction from the entry requests, while
            ' the Host header set below still names the payment host.
            Dim Webreq As Net.HttpWebRequest = Net.WebRequest.Create("https://www.mobile88.com/epayment/webservice/TxInquiryCardDetails/TxDetailsInquiry.asmx")
            Webreq.Method = "POST"
            Webreq.ContentType = "text/xml;charset=UTF-8"
            Webreq.Headers.Add("SOAPAction", "https://www.mobile88.com/epayment/webservice/TxDetailsInquiryCardInfo")
            Webreq.ContentLength = byteSoapMsg.Length
            Webreq.Host = "payment.ipay88.com.my"
            Webreq.KeepAlive = True
            Webreq.ServicePoint.Expect100Continue = False

            Dim reqStream As IO.Stream = Webreq.GetRequestStream()
            reqStream.Write(byteSoapMsg, 0, byteSoapMsg.Length)
            reqStream.Close()

            Dim webResp As Net.HttpWebResponse = Webreq.GetResponse()
            Dim respStream As New IO.StreamReader(webResp.GetResponseStream())

            responseXML = respStream.ReadToEnd()

            Dim strReturnStatus As String

            ' Names are read without a prefix here, so they must match the reply's element names
            ' exactly, including the lowercase d in Errdesc.
            strReturnStatus = xmlread(responseXML, "Status")

            If strReturnStatus = "1" Then
                returnDesc = xmlread(responseXML, "TransId")
            Else
                returnDesc = xmlread(responseXML, "Errdesc")
            End If

            xstatus = strReturnStatus
        Catch xx As System.Net.WebException
            returnDesc = xx.ToString
        End Try

        ' Both savers append to columns of the existing row for RefNo, so repeated requeries build
        ' up a log there instead of replacing it.
        saveRequeryRequest(RefNo, Soapmsg)
        saveRequeryResponse(RefNo, responseXML)

        Return xstatus
    End Function

    ''' <summary>
    ''' Appends the request envelope plus CRLF to ipay88_requery_request for RefNo, by reading the
    ''' current text and writing back the concatenation. When no row matches, ExecuteScalar returns
    ''' Nothing, which concatenates as empty, and the update then touches no row.
    ''' </summary>
    Private Sub saveRequeryRequest(ByVal RefNo As String, ByVal soapStr As String)
        Dim cmd3 As SqlClient.SqlCommand
        cmd3 = modGlobals.DB.getlzcmd
        cmd3.Connection.Open()
        cmd3.Parameters.Clear()
        cmd3.Parameters.AddWithValue("@refno", If(RefNo, ""))
        cmd3.CommandText = "select ipay88_requery_request from ipay88 where ipay88_refno = @refno;"
        ' With several matching rows, ExecuteScalar reads the first row's text, and the update
        ' writes that combined text to all of them.
        Dim tmpresp As String = cmd3.ExecuteScalar & soapStr & vbCrLf
        ' The @refno parameter added for the select stays on the command, so the update reuses it
        ' alongside @resp.
        cmd3.Parameters.AddWithValue("@resp", tmpresp)
        cmd3.CommandText = "update ipay88 set ipay88_requery_request = @resp where ipay88_refno = @refno;"
        cmd3.ExecuteNonQuery()
        cmd3.Connection.Close()
    End Sub
    ''' <summary>
    ''' Follows the same read, append and write sequence as saveRequeryRequest, applied to
    ''' ipay88_requery_response, so replies accumulate in call order, each followed by CRLF.
    ''' </summary>
    Private Sub saveRequeryResponse(ByVal RefNo As String, ByVal soapStr As String)
        Dim cmd3 As SqlClient.SqlCommand
        cmd3 = modGlobals.DB.getlzcmd
        cmd3.Connection.Open()
        cmd3.Parameters.Clear()
        cmd3.Parameters.AddWithValue("@refno", If(RefNo, ""))
        cmd3.CommandText = "select ipay88_requery_response from ipay88 where ipay88_refno = @refno;"
        ' After a WebException the reply is empty, so only a CRLF is appended.
        Dim tmpresp As String = cmd3.ExecuteScalar & soapStr & vbCrLf
        cmd3.Parameters.AddWithValue("@resp", tmpresp)
        cmd3.CommandText = "update ipay88 set ipay88_requery_response = @resp where ipay88_refno = @refno;"
        cmd3.ExecuteNonQuery()
        cmd3.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns the text content of the first element whose name equals readElement. It returns an
    ''' empty string when no such element exists or when the element holds child elements rather
    ''' than plain text.
    ''' </summary>
    Public Function xmlread(ByVal xmlstring As String, ByVal readElement As String) As String
        xmlread = ""
        ' Malformed XML raises from ReadToFollowing, which is outside the inner Try, so the error
        ' reaches the caller.
        Using reader As XmlReader = XmlReader.Create(New IO.StringReader(xmlstring))
            ' ReadToFollowing compares against the name as written in the document, prefix
            ' included, so "a:Status" and "Status" match different elements. When nothing matches,
            ' the reader ends at EOF and the read below throws into the empty Catch.
            reader.ReadToFollowing(readElement)
            Try
                xmlread = reader.ReadElementContentAsString
            Catch ex As Exception
                ' do nothing
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Concatenates the eight fields in a fixed order with no separators and hashes the result, so
    ''' reordering arguments changes every hash. For example, key K, code M, RefNo R1, amount 1250,
    ''' currency MYR and barcode B hash the string "KMR11250MYRB".
    ''' </summary>
    Private Function ipay88Signature(ByVal MerchantKey As String, ByVal MerchantCode As String, ByVal RefNo As String, _
                                     ByVal Amount As String, ByVal Currency As String, ByVal xField1 As String, _
                                     ByVal BarcodeNo As String, ByVal TerminalID As String) As String
        ipay88Signature = GenerateSHA256String(MerchantKey & MerchantCode & RefNo & Amount & Currency & xField1 _
        & BarcodeNo & TerminalID)
    End Function

    ''' <summary>
    ''' Hashes the UTF-8 bytes of the input with SHA-256 and returns 64 lowercase hex characters,
    ''' two for each byte of the 32-byte digest.
    ''' </summary>
    Private Function GenerateSHA256String(ByVal inputString) As String

        Dim sha As SHA256 = SHA256.Create()
        Dim bytes() As Byte = Encoding.UTF8.GetBytes(inputString)
        Dim hash() As Byte = sha.ComputeHash(bytes)
        Dim sb As New StringBuilder()

        For i As Integer = 0 To hash.Length - 1
            sb.Append(hash(i).ToString("X2"))
        Next

        ' X2 gives uppercase pairs, so this ToLower is what makes a byte of 171 appear as "ab"
        ' rather than "AB".
        Return sb.ToString().ToLower()
    End Function
End Class
