' Stores consignment records in the SQLite table tntt_printed_history and loads one back into
' public fields. It also keeps paper size, margins, an account number and a sender address in an
' encrypted key=value settings file. saveNewConsignment and updateConsignment write straight from
' their parameters, and openConsignment is the only method that fills the record fields. The
' constructor records the settings path in fileloc and immediately calls readSetting. readSetting
' reads the path held in generalTnttSetting, while saveSetting writes to fileloc, so both touch
' the same file only when those paths match.
Imports System.IO
Imports System.Data.SQLite
Imports ixlavel

Public Class clsTntt
    Public varTnttAccountNo As String
    Public varTnttSenderAddress As String
    ''' <summary>
    ''' Paper size and margins are in inches; these defaults stay when the settings file is missing
    ''' or lacks the key.
    ''' </summary>
    Public varTnttPaperWidth As Double = 8.5 'inches
    Public varTnttPaperHeight As Double = 4 'inches
    Public varTnttMarginTop As Double = 0 'inches
    Public varTnttMarginLeft As Double = 0 'inches
    Public fileloc As String
    '===
    Public histuuid, accountno, consignmentno, sender_address, sender_name, sender_dept, sender_date, sender_telno, origin As String
    Public noofpcs As String
    Public weight As String
    Public dimension1 As String
    Public dimension2 As String
    Public dimension3 As String
    Public destinationcode, receiveraddress, telno, attn, postcode, shipmentinsurance, otherinstruction As String
    ''' <summary>
    ''' Inserts one new row keyed by a fresh GUID. The parameters shadow the public fields of the
    ''' same names, so those fields are not changed, and the generated histuuid is neither returned
    ''' nor stored on the object.
    ''' </summary>
    Public Sub saveNewConsignment(ByVal accountno As String,
                                  ByVal consignmentno As String,
                                  ByVal sender_address As String,
                                  ByVal sender_name As String,
                                  ByVal sender_dept As String,
                                  ByVal sender_date As String,
                                  ByVal sender_telno As String,
                                  ByVal origin As String,
                                  ByVal noofpcs As Integer,
                                  ByVal weight As Decimal,
                                  ByVal dimension1 As Decimal,
                                  ByVal dimension2 As Decimal,
                                  ByVal dimension3 As Decimal,
                                  ByVal destinationcode As String,
                                  ByVal receiveraddress As String,
                                  ByVal telno As String,
                                  ByVal attn As String,
                                  ByVal postcode As String,
                                  ByVal shipmentinsurance As String,
                                  ByVal otherinstruction As String)
        Dim conn As New SQLite.SQLiteConnection(sqliteDBloc)
        Dim cmd As New SQLite.SQLiteCommand(conn)
        conn.Open()
        Dim histuuid As String = Guid.NewGuid.ToString
        ' The single insert runs inside this transaction and is committed right after
        ' ExecuteNonQuery; if that call throws, Commit and Close are skipped.
        Dim sqlTrans As SQLiteTransaction = conn.BeginTransaction
        ' Column sender_date_txt is filled from parameter @sender_date.
        cmd.CommandText = "Insert into tntt_printed_history (histuuid, accountno, consignmentno, sender_address, sender_name, sender_dept, sender_date_txt, sender_telno, origin, noofpcs, weight, dimension1, dimension2, dimension3, destinationcode, receiveraddress, telno, attn, postcode, shipmentinsurance, otherinstruction) values ( @histuuid, @accountno, @consignmentno, @sender_address, @sender_name, @sender_dept, @sender_date, @sender_telno, @origin, @noofpcs, @weight, @dimension1, @dimension2, @dimension3, @destinationcode, @receiveraddress, @telno, @attn, @postcode, @shipmentinsurance, @otherinstruction)"
        cmd.Parameters.AddWithValue("@histuuid", histuuid)
        cmd.Parameters.AddWithValue("@accountno", accountno)
        cmd.Parameters.AddWithValue("@consignmentno", consignmentno)
        cmd.Parameters.AddWithValue("@sender_address", sender_address)
        cmd.Parameters.AddWithValue("@sender_name", sender_name)
        cmd.Parameters.AddWithValue("@sender_dept", sender_dept)
        cmd.Parameters.AddWithValue("@sender_date", sender_date)
        cmd.Parameters.AddWithValue("@sender_telno", sender_telno)
        cmd.Parameters.AddWithValue("@origin", origin)
        ' Numbers are stored as text; CStr on a Decimal uses the current culture, so 2.5 can be
        ' written as "2,5" where the decimal separator is a comma.
        cmd.Parameters.AddWithValue("@noofpcs", CStr(noofpcs))
        cmd.Parameters.AddWithValue("@weight", CStr(weight))
        cmd.Parameters.AddWithValue("@dimension1", CStr(dimension1))
        cmd.Parameters.AddWithValue("@dimension2", CStr(dimension2))
        cmd.Parameters.AddWithValue("@dimension3", CStr(dimension3))
        cmd.Parameters.AddWithValue("@destinationcode", destinationcode)
        cmd.Parameters.AddWithValue("@receiveraddress", receiveraddress)
        cmd.Parameters.AddWithValue("@telno", telno)
        cmd.Parameters.AddWithValue("@attn", attn)
        cmd.Parameters.AddWithValue("@postcode", postcode)
        cmd.Parameters.AddWithValue("@shipmentinsurance", shipmentinsurance)
        cmd.Parameters.AddWithValue("@otherinstruction", otherinstruction)
        cmd.ExecuteNonQuery()
        sqlTrans.Commit()
        conn.Close()
    End Sub
    ''' <summary>
    ''' Overwrites every column of the row whose histuuid matches; if no row matches, nothing
    ''' changes and no error is raised. Like the insert, it leaves the public fields untouched.
    ''' </summary>
    Public Sub updateConsignment(ByVal histuuid As String,
                                   ByVal accountno As String,
                                  ByVal consignmentno As String,
                                  ByVal sender_address As String,
                                  ByVal sender_name As String,
                                  ByVal sender_dept As String,
                                  ByVal sender_date As String,
                                  ByVal sender_telno As String,
                                  ByVal origin As String,
                                  ByVal noofpcs As Integer,
                                  ByVal weight As Decimal,
                                  ByVal dimension1 As Decimal,
                                  ByVal dimension2 As Decimal,
                                  ByVal dimension3 As Decimal,
                                  ByVal destinationcode As String,
                                  ByVal receiveraddress As String,
                                  ByVal telno As String,
                                  ByVal attn As String,
                                  ByVal postcode As String,
                                  ByVal shipmentinsurance As String,
                             ByVal otherinstruction As String)
        Dim conn As New SQLite.SQLiteConnection(sqliteDBloc)
        Dim cmd As New SQLite.SQLiteCommand(conn)
        conn.Open()
        Dim sqlTrans As SQLiteTransaction = conn.BeginTransaction
        cmd.CommandText = "Update tntt_printed_history set accountno=@accountno,consignmentno = @consignmentno, sender_address =@sender_address,sender_name=@sender_name, sender_dept=@sender_dept, sender_date_txt=@sender_date, sender_telno=@sender_telno, origin=@origin, noofpcs = @noofpcs, weight=@weight, dimension1=@dimension1, dimension2=@dimension2, dimension3=@dimension3, destinationcode=@destinationcode, receiveraddress=@receiveraddress, telno=@telno, attn=@attn, postcode=@postcode, shipmentinsurance=@shipmentinsurance, otherinstruction=@otherinstruction where histuuid=@histuuid"
        cmd.Parameters.AddWithValue("@accountno", accountno)
        cmd.Parameters.AddWithValue("@consignmentno", consignmentno)
        cmd.Parameters.AddWithValue("@sender_address", sender_address)
        cmd.Parameters.AddWithValue("@sender_name", sender_name)
        cmd.Parameters.AddWithValue("@sender_dept", sender_dept)
        cmd.Parameters.AddWithValue("@sender_date", sender_date)
        cmd.Parameters.AddWithValue("@sender_telno", sender_telno)
        cmd.Parameters.AddWithValue("@origin", origin)
        cmd.Parameters.AddWithValue("@noofpcs", CStr(noofpcs))
        cmd.Parameters.AddWithValue("@weight", CStr(weight))
        cmd.Parameters.AddWithValue("@dimension1", CStr(dimension1))
        cmd.Parameters.AddWithValue("@dimension2", CStr(dimension2))
        cmd.Parameters.AddWithValue("@dimension3", CStr(dimension3))
        cmd.Parameters.AddWithValue("@destinationcode", destinationcode)
        cmd.Parameters.AddWithValue("@receiveraddress", receiveraddress)
        cmd.Parameters.AddWithValue("@telno", telno)
        cmd.Parameters.AddWithValue("@attn", attn)
        cmd.Parameters.AddWithValue("@postcode", postcode)
        cmd.Parameters.AddWithValue("@shipmentinsurance", shipmentinsurance)
        cmd.Parameters.AddWithValue("@otherinstruction", otherinstruction)
        ' Parameters are bound by name, so @histuuid can be added last even though the SQL uses it
        ' in the WHERE clause.
        cmd.Parameters.AddWithValue("@histuuid", histuuid)
        cmd.ExecuteNonQuery()
        sqlTrans.Commit()
        conn.Close()
    End Sub
    ''' <summary>
    ''' Loads a record into the public fields. If no row matches, the fields keep their previous
    ''' values; if several rows matched, the last one read would win.
    ''' </summary>
    Public Sub openConsignment(ByVal histuuid_ As String)
        Dim conn As New SQLite.SQLiteConnection(sqliteDBloc)
        Dim cmd As New SQLite.SQLiteCommand(conn)
        conn.Open()
        cmd.CommandText = "select histuuid, accountno, consignmentno, sender_address, sender_name, sender_dept, sender_date_txt, sender_telno, origin, noofpcs, weight, dimension1, dimension2, dimension3, destinationcode, receiveraddress, telno, attn, postcode, shipmentinsurance, otherinstruction from tntt_printed_history where histuuid=@histuuid"
        cmd.Parameters.AddWithValue("@histuuid", histuuid_)
        Dim dr As SQLite.SQLiteDataReader = cmd.ExecuteReader
        Do While dr.Read
            histuuid = dr.Item("histuuid").ToString
            accountno = dr.Item("accountno").ToString
            consignmentno = dr.Item("consignmentno").ToString
            sender_address = dr.Item("sender_address").ToString
            sender_name = dr.Item("sender_name").ToString
            sender_dept = dr.Item("sender_dept").ToString
            ' The field sender_date is read from column sender_date_txt, mirroring the insert.
            sender_date = dr.Item("sender_date_txt").ToString
            sender_telno = dr.Item("sender_telno").ToString
            origin = dr.Item("origin").ToString
            noofpcs = dr.Item("noofpcs").ToString
            weight = dr.Item("weight").ToString
            dimension1 = dr.Item("dimension1").ToString
            dimension2 = dr.Item("dimension2").ToString
            dimension3 = dr.Item("dimension3").ToString
            destinationcode = dr.Item("destinationcode").ToString
            receiveraddress = dr.Item("receiveraddress").ToString
            telno = dr.Item("telno").ToString
            attn = dr.Item("attn").ToString
            postcode = dr.Item("postcode").ToString
            shipmentinsurance = dr.Item("shipmentinsurance").ToString
            otherinstruction = dr.Item("otherinstruction").ToString
        Loop
        dr.Close()
        conn.Close()
    End Sub
    ''' <summary>
    ''' Builds the settings text as a run of ":-S"-prefixed key=value entries, for example
    ''' ":-SvarTnttAccountNo=A1:-SvarTnttPaperWidth=8.5". It encrypts the text with a parameterless
    ''' WelsalixTripleDes and saves it to fileloc. The result of SaveToFile is kept in okNOk but not
    ''' acted on. Doubles are turned into text with the current culture, which readSetting must
    ''' parse back the same way.
    ''' </summary>
    Public Sub saveSetting()
        Dim bmoenc As New WelsalixTripleDes
        Dim encrptSetting As String = ""

        encrptSetting = encrptSetting & ":-SvarTnttAccountNo=" & varTnttAccountNo
        encrptSetting = encrptSetting & ":-SvarTnttSenderAddress=" & varTnttSenderAddress
        encrptSetting = encrptSetting & ":-SvarTnttPaperWidth=" & varTnttPaperWidth.ToString
        encrptSetting = encrptSetting & ":-SvarTnttPaperHeight=" & varTnttPaperHeight.ToString
        encrptSetting = encrptSetting & ":-SvarTnttMarginTop=" & varTnttMarginTop.ToString
        encrptSetting = encrptSetting & ":-SvarTnttMarginLeft=" & varTnttMarginLeft.ToString
        Dim okNOk As Boolean = bmoenc.SaveToFile(bmoenc.Encrypt(encrptSetting), fileloc)
    End Sub
    ''' <summary>
    ''' Loading happens during construction, so the setting fields hold file values, or the defaults
    ''' above, as soon as the object exists.
    ''' </summary>
    Public Sub New(ByVal setting_file As String)

        fileloc = setting_file
        readSetting()

    End Sub
    ''' <summary>
    ''' Splits the decrypted text on ":-S", then each entry on "="; the empty piece before the first
    ''' marker matches no key. Only divr(1) is kept, so a value containing "=" is cut at that sign,
    ''' e.g. "varTnttSenderAddress=a=b" yields "a".
    ''' </summary>
    Public Sub readSetting()
        Try
            Dim spd As String() = Split(ReadFile(generalTnttSetting), ":-S")
            Dim sss As String
            For Each sss In spd
                Dim divr As String() = Split(sss, "=")
                Select Case divr(0).ToString.Trim
                    Case "varTnttAccountNo" : varTnttAccountNo = divr(1).ToString.Trim
                    Case "varTnttSenderAddress" : varTnttSenderAddress = divr(1).ToString.Trim
                    ' The string converts implicitly to Double; text that is not a number throws,
                    ' and the empty Catch stops parsing, so later keys keep their earlier values.
                    Case "varTnttPaperWidth" : varTnttPaperWidth = divr(1).ToString.Trim
                    Case "varTnttPaperHeight" : varTnttPaperHeight = divr(1).ToString.Trim
                    Case "varTnttMarginTop" : varTnttMarginTop = divr(1).ToString.Trim
                    Case "varTnttMarginLeft" : varTnttMarginLeft = divr(1).ToString.Trim

                End Select

            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns "" when the file does not exist. Otherwise it reads all bytes, decrypts them with a
    ''' parameterless WelsalixTripleDes (the same construction saveSetting uses) and returns the
    ''' text. On any error it shows a message box and returns "0", which readSetting splits into a
    ''' single entry matching no key, so the defaults remain.
    ''' </summary>
    Private Function ReadFile(ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As String
        If Not File.Exists(FullPath) Then Return ""
        Dim br As BinaryReader, FileContent As String, ThisByte() As Byte
        FileContent = ""
        Try
            br = New BinaryReader(File.Open(FullPath, FileMode.Open))
            Dim welsalix3dec As New WelsalixTripleDes()
            ' ReadBytes takes an Integer count, so the Long stream length is narrowed implicitly;
            ' the whole file is read in one call.
            ThisByte = br.ReadBytes(br.BaseStream.Length)
            FileContent = welsalix3dec.Decrypt(ThisByte)
            br.Close()
            ReadFile = FileContent
        Catch ex As Exception
            MsgBox("Get tntt setting failed " + ex.Message)
            Return CStr(0)
        End Try
    End Function
End Class
