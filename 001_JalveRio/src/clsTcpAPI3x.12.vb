' Turns one framed text reply into a typed DataTable whose columns depend on the reply kind named
' in its header. getDataTable cuts the text at the "<EOF>" marker and splits it into a header and
' a body at "(^|^)". The kind is the header text after its last "@", and the body is cleaned and
' URL-decoded. The kind is then matched against the ToString text of proto members, and the chosen
' branch builds its own columns. It fills one row per "(^v^)" record, reading each record's
' "~~"-separated fields by position; QR images for queue numbers are rendered with the
' ThoughtWorks QRCodeEncoder.
Imports System.Web
Imports ThoughtWorks.QRCode.Codec

Partial Public Class clsTcpAPI3x


    ''' <summary>
    ''' Returns a new table on every call and keeps no state, so calls do not affect each other. An
    ''' empty rawMsg, or a kind that matches no case, yields a table with no columns and no rows.
    ''' </summary>
    Function getDataTable(ByVal rawMsg As String) As DataTable
        ' Left unassigned on purpose until the header is read; if the Try block fails before that,
        ' style stays Nothing and matches no Case, so the result is an empty table.
        Dim style As String
        ' A non-empty message must contain "<EOF>": IndexOf would return -1 and Substring(0, -1)
        ' would throw, and this line is outside the Try block, so the exception reaches the
        ' caller.
        If rawMsg <> "" Then
            ' Anything after the first "<EOF>" is dropped, so trailing bytes from a later frame
            ' never reach the parser.
            rawMsg = rawMsg.Substring(0, rawMsg.IndexOf("<EOF>"))
        End If
        rawMsg = rawMsg.Replace("<EOF>", "")
        Try
            ' VB Split on the literal "(^|^)": element 0 is the header and element 1 the body. Any
            ' further "(^|^)" pieces are ignored. If there is no second piece, the exception is
            ' caught below; style keeps its value and rawMsg keeps the whole text.
            Dim detailtable() As String = Split(rawMsg, "(^|^)")
            style = Trim(detailtable(0))
            ' Reversing, searching for "@" and reversing back gives the text after the last "@".
            ' For example, "id@getQueueStatus" reversed puts "@" at index 14, the first 14
            ' characters are kept, and reversing them gives "getQueueStatus".
            style = StrReverse(style)
            Dim n As Integer = style.IndexOf("@")
            ' n > 1 keeps at least two characters before the reversed "@". If the header has no
            ' "@" (n = -1), ends in "@" (n = 0), or has one character after its last "@" (n = 1),
            ' the whole trimmed header is used as the kind.
            If n > 1 Then
                style = style.Substring(0, n)
            End If
            style = StrReverse(style)
            rawMsg = Trim(detailtable(1))
            ' The body goes through UTF-8 bytes into an ASCII encoding whose encoder fallback
            ' replaces each unencodable character with an empty string, so every non-ASCII
            ' character is removed, e.g. "café" becomes "caf". Percent sequences are plain ASCII,
            ' so they survive this step.
            rawMsg = System.Text.Encoding.ASCII.GetString(System.Text.Encoding.Convert(System.Text.Encoding.UTF8, System.Text.Encoding.GetEncoding(System.Text.Encoding.ASCII.EncodingName, New System.Text.EncoderReplacementFallback(String.Empty), New System.Text.DecoderExceptionFallback()), System.Text.Encoding.UTF8.GetBytes(rawMsg)))
            ' URL decoding runs after the ASCII filter, so a percent-encoded UTF-8 sequence such
            ' as "%C3%A9" still decodes into "é". UrlDecode also turns "+" into a space. TrimAll
            ' is given the body with a space and vbNullChar.
            rawMsg = HttpUtility.UrlDecode(TrimAll(rawMsg, " ", vbNullChar))
        Catch ex As Exception
        End Try

        ' Created outside the Select so a table is returned even when no branch runs.
        Dim detailTable1 As DataTable
        detailTable1 = New DataTable

        ' The kind is compared as plain text with the ToString of each proto member, so the header
        ' must carry exactly that member's text, with matching case.
        Select Case style
            ' In this history layout the column order differs from the field order: qnouuid is the
            ' first column but field 15, and each field is stored by column name. Each record must
            ' have at least 20 "~~" fields, or indexing throws IndexOutOfRangeException.
            Case proto.getQueueHistOnline.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("qnouuid", GetType(String))
                detailTable1.Columns.Add("qno_format", GetType(String))
                detailTable1.Columns.Add("description", GetType(String))
                detailTable1.Columns.Add("create_date", GetType(Date))
                detailTable1.Columns.Add("qno_hist_id", GetType(Integer))
                detailTable1.Columns.Add("transuuid", GetType(String))
                detailTable1.Columns.Add("status", GetType(String))
                detailTable1.Columns.Add("qstatuscolor", GetType(String))
                detailTable1.Columns.Add("qnoid", GetType(Integer))
                detailTable1.Columns.Add("serve_by_counter", GetType(String))
                detailTable1.Columns.Add("qno", GetType(String))
                detailTable1.Columns.Add("phone", GetType(String))
                detailTable1.Columns.Add("cust_name", GetType(String))
                detailTable1.Columns.Add("cust_email", GetType(String))
                detailTable1.Columns.Add("appointment_date", GetType(Date))
                detailTable1.Columns.Add("remark", GetType(String))
                detailTable1.Columns.Add("qno_hist_uuid", GetType(String))
                detailTable1.Columns.Add("online_create_date", GetType(Date))
                detailTable1.Columns.Add("source", GetType(Integer))
                detailTable1.Columns.Add("possible_serve_date", GetType(Date))
                ' Splitting an empty body still gives one empty record, which has only field 0.
                ' Without this check, reading field 1 would throw; with it, an empty body gives a
                ' table with columns and no rows.
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        row("qno_format") = newrows_item(0)
                        row("description") = newrows_item(1)
                        ' If TryParse fails, create_date keeps the default Date value, so this
                        ' column is never DBNull, even when the field is empty or unreadable.
                        Dim create_date As Date = Nothing
                        Date.TryParse(newrows_item(2), create_date)
                        row("create_date") = create_date
                        ' Val reads only the leading number, so "12abc" gives 12 and "" gives 0.
                        ' That lets an empty id field become 0 instead of an exception.
                        row("qno_hist_id") = Val(newrows_item(3))
                        row("transuuid") = newrows_item(4)
                        row("status") = newrows_item(5)
                        row("qstatuscolor") = newrows_item(6)
                        ' The string is stored into an Integer column, and DataRow converts it; a
                        ' non-numeric or empty value throws ArgumentException here.
                        row("qnoid") = newrows_item(7)
                        row("serve_by_counter") = newrows_item(8)
                        row("qno") = newrows_item(9)
                        row("phone") = newrows_item(10)
                        row("cust_name") = newrows_item(11)
                        row("cust_email") = newrows_item(12)
                        ' An empty field leaves appointment_date as DBNull, so readers must check
                        ' for DBNull before casting.
                        If newrows_item(13) <> "" Then
                            Dim appointment_date As Date = Nothing
                            Try
                                ' The expected form is an abbreviated month, the day with no
                                ' leading zero, a four-digit year, then a 12-hour time with the
                                ' AM/PM marker directly after the minutes and no space. Passing
                                ' Nothing as the provider uses the current culture's month names
                                ' and AM/PM text.
                                appointment_date = Date.ParseExact(newrows_item(13), "MMM d yyyy h:mmtt", Nothing)
                            Catch ex As Exception
                                ' Only this history variant falls back to CDate for other date
                                ' forms. A value CDate cannot read still throws out of
                                ' getDataTable, because there is no outer Try.
                                appointment_date = CDate(newrows_item(13))
                            End Try
                            row("appointment_date") = appointment_date
                        End If
                        row("remark") = newrows_item(14)
                        row("qnouuid") = newrows_item(15)
                        row("qno_hist_uuid") = newrows_item(16)
                        ' online_create_date and possible_serve_date take only the exact format: a
                        ' non-empty value in any other form throws, and an empty one leaves
                        ' DBNull.
                        If newrows_item(17) <> "" Then
                            Dim online_create_date As Date = Nothing
                            online_create_date = Date.ParseExact(newrows_item(17), "MMM d yyyy h:mmtt", Nothing)
                            row("online_create_date") = online_create_date
                        End If
                        ' Val turns an empty or non-numeric source into 0.
                        row("source") = Val(newrows_item(18))
                        If newrows_item(19) <> "" Then
                            Dim possible_serve_date As Date = Nothing
                            possible_serve_date = Date.ParseExact(newrows_item(19), "MMM d yyyy h:mmtt", Nothing)
                            row("possible_serve_date") = possible_serve_date
                        End If
                        detailTable1.Rows.Add(row)
                    Next
                End If
            ' Same columns and field positions as the online history branch. The one difference is
            ' that appointment_date here has no CDate fallback, so any value not in the exact
            ' format throws.
            Case proto.getQueueHist.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("qnouuid", GetType(String))
                detailTable1.Columns.Add("qno_format", GetType(String))
                detailTable1.Columns.Add("description", GetType(String))
                detailTable1.Columns.Add("create_date", GetType(Date))
                detailTable1.Columns.Add("qno_hist_id", GetType(Integer))
                detailTable1.Columns.Add("transuuid", GetType(String))
                detailTable1.Columns.Add("status", GetType(String))
                detailTable1.Columns.Add("qstatuscolor", GetType(String))
                detailTable1.Columns.Add("qnoid", GetType(Integer))
                detailTable1.Columns.Add("serve_by_counter", GetType(String))
                detailTable1.Columns.Add("qno", GetType(String))
                detailTable1.Columns.Add("phone", GetType(String))
                detailTable1.Columns.Add("cust_name", GetType(String))
                detailTable1.Columns.Add("cust_email", GetType(String))
                detailTable1.Columns.Add("appointment_date", GetType(Date))
                detailTable1.Columns.Add("remark", GetType(String))
                detailTable1.Columns.Add("qno_hist_uuid", GetType(String))
                detailTable1.Columns.Add("online_create_date", GetType(Date))
                detailTable1.Columns.Add("source", GetType(Integer))
                detailTable1.Columns.Add("possible_serve_date", GetType(Date))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        row("qno_format") = newrows_item(0)
                        row("description") = newrows_item(1)
                        Dim create_date As Date = Nothing
                        Date.TryParse(newrows_item(2), create_date)
                        row("create_date") = create_date
                        row("qno_hist_id") = Val(newrows_item(3))
                        row("transuuid") = newrows_item(4)
                        row("status") = newrows_item(5)
                        row("qstatuscolor") = newrows_item(6)
                        row("qnoid") = newrows_item(7)
                        row("serve_by_counter") = newrows_item(8)
                        row("qno") = newrows_item(9)
                        row("phone") = newrows_item(10)
                        row("cust_name") = newrows_item(11)
                        row("cust_email") = newrows_item(12)
                        If newrows_item(13) <> "" Then
                            Dim appointment_date As Date = Nothing
                            ' A non-empty appointment in any other form throws ParseExact's
                            ' FormatException out of getDataTable.
                            appointment_date = Date.ParseExact(newrows_item(13), "MMM d yyyy h:mmtt", Nothing)
                            row("appointment_date") = appointment_date
                        End If
                        row("remark") = newrows_item(14)
                        row("qnouuid") = newrows_item(15)
                        row("qno_hist_uuid") = newrows_item(16)
                        If newrows_item(17) <> "" Then
                            Dim online_create_date As Date = Nothing
                            online_create_date = Date.ParseExact(newrows_item(17), "MMM d yyyy h:mmtt", Nothing)
                            row("online_create_date") = online_create_date
                        End If
                        row("source") = Val(newrows_item(18))
                        If newrows_item(19) <> "" Then
                            Dim possible_serve_date As Date = Nothing
                            possible_serve_date = Date.ParseExact(newrows_item(19), "MMM d yyyy h:mmtt", Nothing)
                            row("possible_serve_date") = possible_serve_date
                        End If
                        detailTable1.Rows.Add(row)
                    Next
                End If
            ' The serving layout has nine fields per record, and qno is field 8, not field 9 as in
            ' the history layouts.
            Case proto.getQueueServing.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("qno_format", GetType(String))
                detailTable1.Columns.Add("description", GetType(String))
                detailTable1.Columns.Add("create_date", GetType(Date))
                detailTable1.Columns.Add("qno_hist_id", GetType(Integer))
                detailTable1.Columns.Add("transuuid", GetType(String))
                detailTable1.Columns.Add("status", GetType(String))
                detailTable1.Columns.Add("qstatuscolor", GetType(String))
                detailTable1.Columns.Add("qnoid", GetType(Integer))
                detailTable1.Columns.Add("qno", GetType(String))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        row("qno_format") = newrows_item(0)
                        row("description") = newrows_item(1)
                        Dim create_date As Date = Nothing
                        ' Unlike the history branches, create_date must be non-empty and in the
                        ' exact format, or ParseExact throws.
                        create_date = Date.ParseExact(newrows_item(2), "MMM d yyyy h:mmtt", Nothing)
                        row("create_date") = create_date
                        row("qno_hist_id") = Val(newrows_item(3))
                        row("transuuid") = newrows_item(4)
                        row("status") = newrows_item(5)
                        row("qstatuscolor") = newrows_item(6)
                        ' qnoid goes through Val here, so an empty value becomes 0 instead of
                        ' failing the Integer conversion.
                        row("qnoid") = Val(newrows_item(7))
                        row("qno") = newrows_item(8)
                        detailTable1.Rows.Add(row)
                    Next
                End If
            ' Same nine-field layout and parsing rules as the serving branch above, including the
            ' required create_date.
            Case proto.getQueueServeDone.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("qno_format", GetType(String))
                detailTable1.Columns.Add("description", GetType(String))
                detailTable1.Columns.Add("create_date", GetType(Date))
                detailTable1.Columns.Add("qno_hist_id", GetType(Integer))
                detailTable1.Columns.Add("transuuid", GetType(String))
                detailTable1.Columns.Add("status", GetType(String))
                detailTable1.Columns.Add("qstatuscolor", GetType(String))
                detailTable1.Columns.Add("qnoid", GetType(Integer))
                detailTable1.Columns.Add("qno", GetType(String))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        row("qno_format") = newrows_item(0)
                        row("description") = newrows_item(1)
                        Dim create_date As Date = Nothing
                        create_date = Date.ParseExact(newrows_item(2), "MMM d yyyy h:mmtt", Nothing)
                        row("create_date") = create_date
                        row("qno_hist_id") = Val(newrows_item(3))
                        row("transuuid") = newrows_item(4)
                        row("status") = newrows_item(5)
                        row("qstatuscolor") = newrows_item(6)
                        row("qnoid") = Val(newrows_item(7))
                        row("qno") = newrows_item(8)
                        detailTable1.Rows.Add(row)
                    Next
                End If
            ' Three reply kinds share one six-field layout, listed together so they fill the same
            ' columns.
            Case proto.getQueueNext.ToString, proto.setQueueCustomCall.ToString, proto.setQueueCustomInsertCall.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("qno", GetType(Integer))
                detailTable1.Columns.Add("qno_format", GetType(String))
                detailTable1.Columns.Add("qno_hist_id", GetType(Integer))
                detailTable1.Columns.Add("qno_hist_uuid", GetType(String))
                detailTable1.Columns.Add("prev_qno_hist_uuid", GetType(String))
                detailTable1.Columns.Add("qnouuid", GetType(String))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        ' qno and qno_hist_id are written as raw strings into Integer columns, and
                        ' DataRow converts them, so an empty or non-numeric value throws here
                        ' instead of becoming 0.
                        row("qno") = newrows_item(0)
                        row("qno_format") = newrows_item(1)
                        row("qno_hist_id") = newrows_item(2)
                        row("qno_hist_uuid") = newrows_item(3)
                        row("prev_qno_hist_uuid") = newrows_item(4)
                        row("qnouuid") = newrows_item(5)
                        detailTable1.Rows.Add(row)
                    Next
                End If
            ' Each record has ten fields. Fields 4 and 6 are times handled by
            ' WELSALIX3x.parseDatetime2, and fields 5, 2 and 7 are also rendered as QR images.
            Case proto.getQueueNumber.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("prefix", GetType(String))
                detailTable1.Columns.Add("format", GetType(String))
                detailTable1.Columns.Add("currentno_format", GetType(String))
                detailTable1.Columns.Add("servingno_format", GetType(String))
                detailTable1.Columns.Add("serving_datetime", GetType(Date))
                detailTable1.Columns.Add("returnedShortUrl", GetType(String))
                detailTable1.Columns.Add("transno", GetType(String))
                detailTable1.Columns.Add("currentno", GetType(String))
                detailTable1.Columns.Add("transno_qr", GetType(Image))
                detailTable1.Columns.Add("estimated_time", GetType(Date))
                detailTable1.Columns.Add("returned_URL_QR", GetType(Image))
                detailTable1.Columns.Add("qno_qr", GetType(Image))
                detailTable1.Columns.Add("description", GetType(String))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        Dim serving_datetime As Date = Nothing
                        ' Both times are parsed before any column is set, so a parse failure
                        ' abandons the row before anything is written to it.
                        serving_datetime = WELSALIX3x.parseDatetime2(newrows_item(4))
                        Dim estimated_time As Date = Nothing
                        estimated_time = WELSALIX3x.parseDatetime2(newrows_item(6))
                        row("prefix") = newrows_item(0)
                        row("format") = newrows_item(1)
                        row("currentno_format") = newrows_item(2)
                        row("servingno_format") = newrows_item(3)
                        row("serving_datetime") = serving_datetime
                        row("returnedShortUrl") = newrows_item(5)
                        row("transno") = newrows_item(7)
                        row("currentno") = newrows_item(8)
                        row("estimated_time") = estimated_time

                        ' One encoder renders all three images in a row. Its default settings
                        ' decide the size and error correction of each QR image.
                        Dim render_QR As New QRCodeEncoder
                        ' The short URL in field 5 is encoded, so scanning returned_URL_QR yields
                        ' that URL text.
                        Dim QR_image_No_URL As Image = render_QR.Encode(newrows_item(5))
                        row("returned_URL_QR") = QR_image_No_URL

                        ' The QR for qno_qr is built from the formatted current number in field 2,
                        ' not from the raw currentno in field 8.
                        Dim qno_QR_image As Image = render_QR.Encode(newrows_item(2))
                        row("qno_qr") = qno_QR_image

                        ' The transaction number in field 7 is rendered into transno_qr.
                        Dim transno_QR As Image = render_QR.Encode(newrows_item(7))
                        row("transno_qr") = transno_QR

                        ' description is field 9, the last field read, so each record needs all
                        ' ten fields.
                        row("description") = newrows_item(9)
                        detailTable1.Rows.Add(row)
                    Next
                End If
            ' getQueueSelect uses the same six-field layout and the same string-to-Integer
            ' conversion as the getQueueNext group.
            Case proto.getQueueSelect.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("qno", GetType(Integer))
                detailTable1.Columns.Add("qno_format", GetType(String))
                detailTable1.Columns.Add("qno_hist_id", GetType(Integer))
                detailTable1.Columns.Add("qno_hist_uuid", GetType(String))
                detailTable1.Columns.Add("prev_qno_hist_uuid", GetType(String))
                detailTable1.Columns.Add("qnouuid", GetType(String))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        row("qno") = newrows_item(0)
                        row("qno_format") = newrows_item(1)
                        row("qno_hist_id") = newrows_item(2)
                        row("qno_hist_uuid") = newrows_item(3)
                        row("prev_qno_hist_uuid") = newrows_item(4)
                        row("qnouuid") = newrows_item(5)
                        detailTable1.Rows.Add(row)
                    Next
                End If
            ' Status records have three fields; qstatusid is converted by DataRow, so a
            ' non-numeric id throws.
            Case proto.getQueueStatus.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("qstatusid", GetType(Integer))
                detailTable1.Columns.Add("qstatus", GetType(String))
                detailTable1.Columns.Add("qstatuscolor", GetType(String))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        row("qstatusid") = newrows_item(0)
                        row("qstatus") = newrows_item(1)
                        row("qstatuscolor") = newrows_item(2)
                        detailTable1.Rows.Add(row)
                    Next
                End If
            ' Queue type records have three fields: an id, a description and counter_type.
            Case proto.getQueueType.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("qnoid", GetType(Integer))
                detailTable1.Columns.Add("description", GetType(String))
                detailTable1.Columns.Add("counter_type", GetType(String))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        row("qnoid") = newrows_item(0)
                        ' The description is URL-decoded a second time, because the whole body was
                        ' already decoded. For example, "%2541" becomes "%41" after the first pass
                        ' and "A" after this one.
                        row("description") = HttpUtility.UrlDecode(newrows_item(1))
                        row("counter_type") = newrows_item(2)
                        detailTable1.Rows.Add(row)
                    Next
                End If

            ' All 47 columns are strings, and they are filled by position, not by name. The order
            ' of these Add calls must therefore match the field order sent in each record.
            Case proto.getReceiptDetailviaPosUUID.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("posdetailuuid", GetType(String))
                detailTable1.Columns.Add("unituuid", GetType(String))
                detailTable1.Columns.Add("dtlitemcode", GetType(String))
                detailTable1.Columns.Add("posuuid", GetType(String))
                detailTable1.Columns.Add("companyid", GetType(String))
                detailTable1.Columns.Add("itemid", GetType(String))
                detailTable1.Columns.Add("itemuuid", GetType(String))
                detailTable1.Columns.Add("remark", GetType(String))
                detailTable1.Columns.Add("itemid2", GetType(String))
                detailTable1.Columns.Add("itemid_drink", GetType(String))
                detailTable1.Columns.Add("setid", GetType(String))
                detailTable1.Columns.Add("elementlist", GetType(String))
                detailTable1.Columns.Add("transno", GetType(String))
                detailTable1.Columns.Add("price", GetType(String))
                detailTable1.Columns.Add("itemqty", GetType(String))
                detailTable1.Columns.Add("discount", GetType(String))
                detailTable1.Columns.Add("service_charge_enable", GetType(String))
                detailTable1.Columns.Add("service_charge_by", GetType(String))
                detailTable1.Columns.Add("distri_srvc_charge", GetType(String))
                detailTable1.Columns.Add("locid", GetType(String))
                detailTable1.Columns.Add("locuuid", GetType(String))
                detailTable1.Columns.Add("balanceuuid", GetType(String))
                detailTable1.Columns.Add("serialuuid", GetType(String))
                detailTable1.Columns.Add("datecreation", GetType(String))
                detailTable1.Columns.Add("insertby", GetType(String))
                detailTable1.Columns.Add("propheaderid", GetType(String))
                detailTable1.Columns.Add("propdetailid", GetType(String))
                detailTable1.Columns.Add("serial", GetType(String))
                detailTable1.Columns.Add("itemcost", GetType(String))
                detailTable1.Columns.Add("priceuuid", GetType(String))
                detailTable1.Columns.Add("unitname", GetType(String))
                detailTable1.Columns.Add("parent_itemuuid", GetType(String))
                detailTable1.Columns.Add("tax_type", GetType(String))
                detailTable1.Columns.Add("tax_amount", GetType(String))
                detailTable1.Columns.Add("doc_option", GetType(String))
                detailTable1.Columns.Add("doc_option_uuid", GetType(String))
                detailTable1.Columns.Add("tax_code", GetType(String))
                detailTable1.Columns.Add("physicalcheck", GetType(String))
                detailTable1.Columns.Add("serial_ctrl", GetType(String))
                detailTable1.Columns.Add("isRecurrItem_for_this_priceuuid", GetType(String))
                detailTable1.Columns.Add("isGroupOption", GetType(String))
                detailTable1.Columns.Add("reorderlevel", GetType(String))
                detailTable1.Columns.Add("must_change_price", GetType(String))
                detailTable1.Columns.Add("serviceby", GetType(String))
                detailTable1.Columns.Add("adminuuid", GetType(String))
                detailTable1.Columns.Add("tax_enabled", GetType(String))
                detailTable1.Columns.Add("options_limit", GetType(String))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        ' Field i goes into column i. A record with fewer than 47 fields throws
                        ' IndexOutOfRangeException, and any extra fields past the last column are
                        ' ignored.
                        For i = 0 To detailTable1.Columns.Count - 1
                            row(i) = newrows_item(i)
                        Next
                        detailTable1.Rows.Add(row)
                    Next
                End If
            ' Dates, integers and the enable flag arrive as text. DataRow converts them to each
            ' column's type, so enable needs text such as "True" or "False", and an unreadable
            ' value throws.
            Case proto.getVideoGIFClient.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("videoName", GetType(String))
                detailTable1.Columns.Add("uploadBy", GetType(String))
                detailTable1.Columns.Add("filepath", GetType(String))
                detailTable1.Columns.Add("scheduleStart", GetType(Date))
                detailTable1.Columns.Add("scheduleOff", GetType(Date))
                detailTable1.Columns.Add("sequence", GetType(Integer))
                detailTable1.Columns.Add("enable", GetType(Boolean))
                detailTable1.Columns.Add("created_date", GetType(Date))
                detailTable1.Columns.Add("companyid", GetType(Integer))
                detailTable1.Columns.Add("videouuid", GetType(String))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item() As String = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        row("videoName") = newrows_item(0)
                        row("uploadBy") = newrows_item(1)
                        row("filepath") = newrows_item(2)
                        ' scheduleStart and scheduleOff are converted with the current culture's
                        ' date parsing, not the fixed format used by the queue branches.
                        row("scheduleStart") = newrows_item(3)
                        row("scheduleOff") = newrows_item(4)
                        row("sequence") = newrows_item(5)
                        row("enable") = newrows_item(6)
                        row("created_date") = newrows_item(7)
                        row("companyid") = newrows_item(8)
                        row("videouuid") = newrows_item(9)
                        detailTable1.Rows.Add(row)
                    Next
                End If
            ' An insert reply has seven fields. Field 5 is a time handled by
            ' WELSALIX3x.parseDatetime2, and print_copy is converted to Integer by DataRow.
            Case proto.setQueueInsert.ToString
                Dim objectTable As String() = rawMsg.Split(New String() {"(^v^)"}, StringSplitOptions.None)
                detailTable1.Columns.Add("qnoid", GetType(Integer))
                detailTable1.Columns.Add("layout", GetType(String))
                detailTable1.Columns.Add("qno_hist_uuid", GetType(String))
                detailTable1.Columns.Add("qnouuid", GetType(String))
                detailTable1.Columns.Add("btntext", GetType(String))
                detailTable1.Columns.Add("estimated_time", GetType(DateTime))
                detailTable1.Columns.Add("print_copy", GetType(Integer))
                If rawMsg <> "" Then
                    For Each item As String In objectTable
                        Dim newrows_item As String() = item.Split(New String() {"~~"}, StringSplitOptions.None)
                        Dim row As DataRow = detailTable1.NewRow
                        Dim estimated_time_str As Date = Nothing
                        ' The time is parsed before any column is set, so a failure here leaves
                        ' the row unwritten.
                        estimated_time_str = WELSALIX3x.parseDatetime2(newrows_item(5))
                        row("qnoid") = newrows_item(0)
                        row("layout") = newrows_item(1)
                        row("qno_hist_uuid") = newrows_item(2)
                        row("qnouuid") = newrows_item(3)
                        row("btntext") = newrows_item(4)
                        row("estimated_time") = estimated_time_str
                        ' An empty or non-numeric copy count fails the Integer conversion and
                        ' throws instead of becoming 0.
                        row("print_copy") = newrows_item(6)
                        detailTable1.Rows.Add(row)
                    Next
                End If

        End Select
        ' The caller gets whichever table the matching branch built. A kind with no branch gives a
        ' table with no columns, so callers must check Columns before reading by name.
        Return detailTable1
    End Function

End Class
