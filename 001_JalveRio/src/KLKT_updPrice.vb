' Handles three jobs: saving and restoring column layouts for DevExpress grids, showing a loading
' form, and holding settings. loadFieldPosition turns a saved "position|width" list into per-field
' position and width dictionaries, loadField pairs each field with an SQL expression, and
' builtSelectStr orders those expressions into a select list. savePosition reads a grid's current
' layout back into the settings and reloads the dictionaries from it. The other classes show a
' loading form on its own thread, keep settings in an encrypted file with an access token in SQL,
' and split card-reader strings into fields.
Imports ixlavel
Public Class clsListControl
    ''' <summary>
    ''' ColSqc holds comma-separated "position|width" entries, matched by index to the names in
    ''' defaultField. Every branch adds exactly one entry per field, so dic_colSqc.Count is the
    ''' index of the next entry. Example: defaultField "A,B,C" and ColSqc "2|80,1|0" give A→2 width
    ''' 80, B→1 width 0, and C→-1 width 0 because there is no third entry. A repeated field name
    ''' makes Add throw.
    ''' </summary>
    Public Sub loadFieldPosition(ByVal defaultField As String, ByRef dic_colSqc As IDictionary, ByRef dic_colWidth As IDictionary, ByVal ColSqc As String)
        Dim strSplit() As String = ColSqc.Split(",")
        Dim cell() As String
        Dim Tmp As String
        dic_colSqc.Clear()
        dic_colWidth.Clear()
        For Each item As String In defaultField.Split(",")
            Tmp = item
            If strSplit.Count > dic_colSqc.Count Then
                cell = Split(strSplit(dic_colSqc.Count), "|")
                ' A position that is not an integer, such as an empty entry, marks the field
                ' hidden with -1. The width part is still read below.
                Try
                    dic_colSqc.Add(Tmp, Integer.Parse(cell(0)))
                Catch ex As Exception
                    Dim templist() As String
                    ReDim templist(strSplit.Length)
                    templist = strSplit.Clone
                    ReDim strSplit(strSplit.Length)
                    Array.Copy(templist, strSplit, templist.Length)
                    dic_colSqc.Add(Tmp, -1)
                End Try
                ' A width is kept only when the entry has exactly two parts and the width is
                ' positive. Otherwise 0 is stored, which checkWidth treats as "use the caller's
                ' default".
                If cell.Count = 2 Then
                    If Val(cell(1)) > 0 Then
                        dic_colWidth.Add(Tmp, Double.Parse(cell(1)))
                    Else
                        dic_colWidth.Add(Tmp, Double.Parse(0))
                    End If
                Else
                    dic_colWidth.Add(Tmp, Double.Parse(0))
                End If

            Else
                ' Fields with no saved entry are hidden and get the default width.
                dic_colSqc.Add(Tmp, -1)
                dic_colWidth.Add(Tmp, Double.Parse(0))
            End If
        Next
    End Sub

    ''' <summary>
    ''' defaultFieldSql holds "~~"-separated SQL expressions in the same order as defaultField, and
    ''' the n-th field gets the n-th expression. If there are fewer expressions than fields, the
    ''' lookup goes past the end of strSplit and throws.
    ''' </summary>
    Public Sub loadField(ByVal defaultField As String, ByVal defaultFieldSql As String, ByRef dic_colField As IDictionary)
        Dim strSplit() As String = Split(defaultFieldSql, "~~")
        Dim tmp As String
        dic_colField.Clear()
        For Each item As String In defaultField.Split(",")
            tmp = item
            dic_colField.Add(tmp, strSplit(dic_colField.Count))
        Next
    End Sub

    ''' <summary>
    ''' Joins the field expressions with commas in order of their saved positions, with hidden
    ''' fields (-1) placed at the end. Example: A→2, B→1, C→-1 sort to C, B, A. C fills tmp(2) from
    ''' the back, B takes slot 0 and A takes slot 1, giving "exprB,exprA,exprC".
    ''' </summary>
    Public Function builtSelectStr(ByVal dic_colField As IDictionary, ByVal dic_colSqc As IDictionary) As String
        Dim tmp(dic_colField.Count - 1) As String
        Dim OutStr As String = ""
        Dim tmp_i As String = dic_colField.Count - 1
        Dim i As String = "0"
        ' Sorts ascending by position, so every -1 entry comes first and fills tmp from the end.
        ' OrderBy is stable, so equal positions keep their dictionary order.
        Dim result = dic_colSqc.Cast(Of Object).OrderBy(Function(pair) pair.Value)
        Dim ordDic_colSqc As Dictionary(Of Object, Object) = result.ToDictionary(Of Object, Object)(Function(p) p.Key, Function(p) p.Value)
        Dim y As Integer = 0
        For Each pair As KeyValuePair(Of Object, Object) In ordDic_colSqc
            If pair.Value = -1 Then
                tmp(tmp_i) = dic_colField(pair.Key)
                tmp_i = tmp_i - 1
            ElseIf pair.Value = 0 Then
                ' Positions 0 and 1 both aim at the first slot. y skips slots that are already
                ' filled, and because y is never reset, one collision shifts every later column by
                ' the same amount.
                While tmp(pair.Value + y) IsNot Nothing
                    y = y + 1
                End While
                tmp(pair.Value + y) = dic_colField(pair.Key)
            Else
                While tmp(pair.Value - 1 + y) IsNot Nothing

                    y = y + 1
                End While
                tmp(pair.Value - 1 + y) = dic_colField(pair.Key)
            End If
        Next
        Return String.Join(",", tmp)
    End Function

    ''' <summary>
    ''' A stored position of -1 means the column is hidden.
    ''' </summary>
    Public Function checkShow(ByVal dic_colSqc As IDictionary, ByVal field As String) As Boolean
        If dic_colSqc(field) = -1 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A stored width of 0 means no width was saved. Example: with a stored 0 and width 120 the
    ''' result is 120; with a stored 80 it is 80.
    ''' </summary>
    Public Function checkWidth(ByVal dic_colWidth As IDictionary, ByVal field As String, ByVal width As Double) As Double
        If dic_colWidth(field) = 0 Then
            Return width
        End If
        Return dic_colWidth(field)
    End Function

    ''' <summary>
    ''' Closes gaps so that used positions run 1, 2, 3… Each missing number is queued in tmpList,
    ''' and when a used position turns up after a gap, its column moves to the oldest queued gap and
    ''' its old number joins the queue. Example: {A:1, B:3, C:4, D:-1}. At i=2 the number 2 is
    ''' queued; B moves to 2 and 3 is queued; C moves to 3. D stays at -1. The dictionary must
    ''' really be a Dictionary(Of String, Integer), or DirectCast throws.
    ''' </summary>
    Public Sub reposition(ByRef dic_colSqc As IDictionary)
        Dim gridlist = DirectCast(dic_colSqc, Dictionary(Of String, Integer))
        Dim maxpos As Integer = gridlist.Values.Max
        Dim tmpList As ArrayList = New ArrayList()
        Dim tmpstr As String = ""
        For i As Integer = 1 To gridlist.Count
            If gridlist.Values.Contains(i) And tmpList.Count > 0 Then
                For Each val As System.Collections.Generic.KeyValuePair(Of String, Integer) In gridlist
                    If val.Value = i Then
                        tmpList.Add(i)
                        tmpstr = val.Key
                        Exit For
                    End If
                Next

                gridlist(tmpstr) = tmpList(0)
                tmpList.RemoveAt(0)
            ElseIf gridlist.Values.Contains(i) And tmpList.Count = 0 Then
                Continue For
            Else
                tmpList.Add(i)
            End If
        Next
    End Sub

   
    ''' <summary>
    ''' Writes "VisibleIndex|Width" for each grid column at that field's index in defaultfield, in
    ''' the same format loadFieldPosition reads. Hidden DevExpress columns have VisibleIndex -1, so
    ''' they reload as hidden. Fields with no grid column stay Nothing, which String.Join writes as
    ''' an empty entry that reloads as hidden.
    ''' </summary>
    Public Sub savePosition(ByVal target As String, ByVal defaultfield As String, ByRef dic_colSqc As IDictionary, ByRef dic_colWidth As IDictionary, ByVal dic_colField As IDictionary, ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim outstr As String = ""
        Dim tmp() As String
        Dim idx() As String
        ReDim tmp(dic_colField.Count - 1)
        For Each item As DevExpress.XtraGrid.Columns.GridColumn In gv.Columns
            idx = defaultfield.Split(",")
            ' The column's FieldName must appear in defaultfield; otherwise k is -1 and writing
            ' tmp(k) throws.
            Dim k As Integer = Array.IndexOf(idx, item.FieldName)
            tmp(k) = item.VisibleIndex & "|" & item.Width
        Next
        ' The first six targets are saved through WELSALIXAdmin3x with connection arguments, the
        ' last two through WELSALIXInterface. An unknown target leaves outstr empty, so the reload
        ' below marks every field hidden with default width.
        Select Case target
            Case "contact list"
                WELSALIXAdmin3x.varContactListColSqc = String.Join(",", tmp)
                outstr = WELSALIXAdmin3x.varContactListColSqc
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            Case "inventory list"
                WELSALIXAdmin3x.varInvListColSqc = String.Join(",", tmp)
                outstr = WELSALIXAdmin3x.varInvListColSqc
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            Case "po list"
                WELSALIXAdmin3x.varPOListColSqc = String.Join(",", tmp)
                outstr = WELSALIXAdmin3x.varPOListColSqc
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            Case "receipt status list"
                WELSALIXAdmin3x.varReceiptStatusListColSqc = String.Join(",", tmp)
                outstr = WELSALIXAdmin3x.varReceiptStatusListColSqc
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            Case "item list"
                WELSALIXAdmin3x.varItemListColSqc = String.Join(",", tmp)
                outstr = WELSALIXAdmin3x.varItemListColSqc
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            Case "search contact"
                WELSALIXAdmin3x.varSearchCustomerColSqc = String.Join(",", tmp)
                outstr = WELSALIXAdmin3x.varSearchCustomerColSqc
                WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
            Case "service history"
                WELSALIXInterface.varServiceHistoryColSqc = String.Join(",", tmp)
                outstr = WELSALIXInterface.varServiceHistoryColSqc
                WELSALIXInterface.saveSetting_Adhoc()
            Case "receipt list"
                WELSALIXInterface.varReceiptListColSqc = String.Join(",", tmp)
                outstr = WELSALIXInterface.varReceiptListColSqc
                WELSALIXInterface.saveSetting_Adhoc()
        End Select
        ' Reloads the dictionaries so they match the string that was just saved.
        loadFieldPosition(defaultfield, dic_colSqc, dic_colWidth, outstr)
    End Sub
End Class

''' <summary>
''' Runs frmLoading on a separate STA thread with its own message loop, so the form keeps painting
''' while the calling thread works. The property setters pass their values on to that form.
''' </summary>
Public Class clsLoading
    Private _running As Boolean = True
    Private _display As String = "Progressing, please be patient"
    Private _value As Integer = 0
    Private frm As frmLoading

    ''' <summary>
    ''' The 2.5 second sleep gives the new thread time to create frm. The ValueProgBetween1to100 and
    ''' running setters use frm without a guard, while the display setter ignores errors.
    ''' </summary>
    Public Sub Showloading()
        Dim newThread As System.Threading.Thread
        newThread = New System.Threading.Thread(AddressOf Task_A)
        ' WinForms needs a single-threaded apartment on the thread that runs the form.
        newThread.SetApartmentState(System.Threading.ApartmentState.STA)
        newThread.Start()
        System.Threading.Thread.Sleep(2500)
    End Sub


    Private Sub Task_A()

        frm = New frmLoading
        Application.Run(frm)
    End Sub

    Public Property display() As String
        Get
            Return _display
        End Get
        Set(ByVal value As String)
            _display = value
            Try
                frm.loading = _display
            Catch ex As Exception
            End Try

        End Set
    End Property

    Public Property ValueProgBetween1to100() As Integer
        Get
            Return _value
        End Get
        Set(ByVal value As Integer)
            _value = value
            frm.ValueProgBetween1to100 = _value

        End Set
    End Property

    Public Property running() As Boolean
        Get
            Return _running
        End Get
        Set(ByVal value As Boolean)
            frm.running = False
            _running = value
        End Set
    End Property

End Class

''' <summary>
''' Settings for a REST API connection. authCode, RESTurl and four accounting flags are kept in an
''' encrypted file, and the access token is kept in the lazada_key table, keyed by auth code.
''' </summary>
Public Class clsLzSetting
    Public Lz_appSecret As String = "YOUR_APP_SECRET"
    Public Lz_appkey As String = "YOUR_APP_KEY"
    Public lz_AccessToken As String = ""
    Public ServiceChargeACC As Boolean
    Public TaxRoundingACC As Boolean
    Public DiscountAcc As Boolean
    Public DeliveryAcc As Boolean
    Public authCode As String = "YOUR_AUTH_CODE"
    Public RESTurl As String = "https://api.lazada.com.my/rest"
    Dim DB As lzDB
    Dim fileloc As String
    ''' <summary>
    ''' Writes each setting as ":-S" followed by name=value, then encrypts the whole string with
    ''' WelsalixTripleDes and writes it to fileloc. The app key, app secret and access token are not
    ''' written.
    ''' </summary>
    Public Sub saveLzSetting()
        Dim openstr As String = ""
        openstr &= ":-SauthCode=" & authCode
        openstr &= ":-SRESTurl=" & RESTurl
        openstr &= ":-SServiceChargeACC=" & ServiceChargeACC.ToString
        openstr &= ":-STaxRoundingACC=" & TaxRoundingACC.ToString
        openstr &= ":-SDiscountAcc=" & DiscountAcc.ToString
        openstr &= ":-SDeliveryAcc=" & DeliveryAcc.ToString
        Dim td As New WelsalixTripleDes
        td.SaveToFile(td.Encrypt(openstr), fileloc)
    End Sub

    ''' <summary>
    ''' The order matters. fileloc must be set before loadSetting reads or creates the file, and DB
    ''' must be set before loadAccessToken queries with the authCode just loaded.
    ''' </summary>
    Public Sub New(ByVal file As String, ByVal _db As lzDB)

        fileloc = file
        loadSetting()
        DB = _db
        loadAccessToken()
    End Sub

    Public Sub saveAccessToken(ByVal access_token As String, ByVal code As String)
        Dim chkVal As String
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@code", code)
        cmd.CommandText = "select access_token from lazada_key where auth_code = @code"
        chkVal = cmd.ExecuteScalar
        cmd.Parameters.AddWithValue("@access_token", access_token)
        If chkVal = "" Then
            cmd.CommandText = "INSERT INTO lazada_key (companyid,access_token,auth_code) values (1,@access_token,@code)"
            cmd.ExecuteNonQuery()
        Else
            cmd.CommandText = "update lazada_key set access_token = @access_token where auth_code = @code"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub

    Public Sub loadSetting()
        ' With no file yet, the current default values are written out and used.
        If Not IO.File.Exists(fileloc) Then
            saveLzSetting()
            Exit Sub
        End If
        Dim td As New ixlavel.WelsalixTripleDes
        ' Splitting on ":-S" leaves an empty first segment, which matches no case. Split with a
        ' limit of 2 keeps any "=" inside the value. A segment without "=" has only splits(0), and
        ' since no case matches it, splits(1) is never read.
        Dim tmp() As String = Split(td.ReadFile(fileloc, ""), ":-S")
        For Each line As String In tmp
            Dim splits() As String
            splits = Split(line, "=", 2)
            Select Case splits(0).ToString.Trim
                Case "authCode"
                    authCode = splits(1).ToString.Trim
                Case "RESTurl"
                    RESTurl = splits(1).ToString.Trim
                Case "ServiceChargeACC"
                    ' Only the exact text "True" after trimming sets a flag, matching what
                    ' Boolean.ToString wrote. Anything else clears it.
                    If splits(1).ToString.Trim = "True" Then
                        ServiceChargeACC = True
                    Else
                        ServiceChargeACC = False
                    End If
                Case "TaxRoundingACC"
                    If splits(1).ToString.Trim = "True" Then
                        TaxRoundingACC = True
                    Else
                        TaxRoundingACC = False
                    End If
                Case "DiscountAcc"
                    If splits(1).ToString.Trim = "True" Then
                        DiscountAcc = True
                    Else
                        DiscountAcc = False
                    End If
                Case "DeliveryAcc"
                    If splits(1).ToString.Trim = "True" Then
                        DeliveryAcc = True
                    Else
                        DeliveryAcc = False
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Reads the token for the current authCode. With no matching row, ExecuteScalar returns
    ''' Nothing and lz_AccessToken becomes Nothing. Any exception is swallowed, and an error before
    ''' the assignment leaves the previous token in place.
    ''' </summary>
    Public Sub loadAccessToken()
        Try
            Dim chkVal As String
            Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
            cmd.Connection.Open()
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@code", authCode)
            cmd.CommandText = "select access_token from lazada_key where auth_code = @code"
            chkVal = cmd.ExecuteScalar
            lz_AccessToken = chkVal
            cmd.Connection.Close()
        Catch ex As Exception

        End Try
    End Sub
End Class

''' <summary>
''' Parses a raw card-reader string. It strips text up to and including the configured header, cuts
''' at the footer, trims, and splits by the separator. For each of username, password, name and
''' memno it then takes the configured column (-1 skips that field) and applies that field's own
''' header and footer trimming. Example: header "%", footer "?", separator "^" and usernamecol 1
''' turn "%AB^JOHN^X?" into username "JOHN". Any failure, such as a column beyond the split count,
''' is swallowed, and fields not yet reached stay "".
''' </summary>
Public Class clsMagneticCard3x
    Public carddata As String = ""
    Public username As String = ""
    Public password As String = ""
    Public name As String = ""
    Public memno As String = ""
    Public Sub New(ByVal string2Test As String)
        Try
            Dim useString As String = string2Test
            If WELSALIXAdmin3x.varMagnetic_header2skip <> "" Then
                Dim thisStart As Integer = string2Test.IndexOf(WELSALIXAdmin3x.varMagnetic_header2skip)
                If thisStart >= 0 Then
                    useString = useString.Substring(thisStart + WELSALIXAdmin3x.varMagnetic_header2skip.Length)
                End If
            End If
            If WELSALIXAdmin3x.varMagnetic_footer2skip <> "" Then
                Dim thisEnd As Integer = useString.IndexOf(WELSALIXAdmin3x.varMagnetic_footer2skip)
                ' A footer is cut only when it is found past position 0, unlike the header test,
                ' which also accepts position 0.
                If thisEnd > 0 Then
                    useString = useString.Substring(0, thisEnd)
                End If
            End If
            useString = Trim(useString)
            ' With no separator configured, no field is filled.
            If WELSALIXAdmin3x.varMagnetic_spliter <> "" Then
                Dim objs() As String
                objs = Split(useString, WELSALIXAdmin3x.varMagnetic_spliter)
                If WELSALIXAdmin3x.varMagnetic_usernamecol <> -1 Then
                    username = Trim(objs(WELSALIXAdmin3x.varMagnetic_usernamecol))
                    If WELSALIXAdmin3x.varMagnetic_H2skip_uname <> "" Then
                        Dim thisStart As Integer = username.IndexOf(WELSALIXAdmin3x.varMagnetic_H2skip_uname)
                        If thisStart >= 0 Then
                            username = username.Substring(thisStart + WELSALIXAdmin3x.varMagnetic_H2skip_uname.Length)
                        End If
                    End If
                    If WELSALIXAdmin3x.varMagnetic_F2skip_uname <> "" Then
                        Dim thisEnd As Integer = username.IndexOf(WELSALIXAdmin3x.varMagnetic_F2skip_uname)
                        If thisEnd > 0 Then
                            username = username.Substring(0, thisEnd)
                        End If
                    End If
                End If
                If WELSALIXAdmin3x.varMagnetic_passwordcol <> -1 Then
                    password = Trim(objs(WELSALIXAdmin3x.varMagnetic_passwordcol))
                    If WELSALIXAdmin3x.varMagnetic_H2skip_pass <> "" Then
                        Dim thisStart As Integer = password.IndexOf(WELSALIXAdmin3x.varMagnetic_H2skip_pass)
                        If thisStart >= 0 Then
                            password = password.Substring(thisStart + WELSALIXAdmin3x.varMagnetic_H2skip_pass.Length)
                        End If
                    End If
                    If WELSALIXAdmin3x.varMagnetic_F2skip_pass <> "" Then
                        Dim thisEnd As Integer = password.IndexOf(WELSALIXAdmin3x.varMagnetic_F2skip_pass)
                        If thisEnd > 0 Then
                            password = password.Substring(0, thisEnd)
                        End If
                    End If
                End If
                If WELSALIXAdmin3x.varMagnetic_namecol <> -1 Then
                    name = Trim(objs(WELSALIXAdmin3x.varMagnetic_namecol))
                    If WELSALIXAdmin3x.varMagnetic_H2skip_name <> "" Then
                        Dim thisStart As Integer = name.IndexOf(WELSALIXAdmin3x.varMagnetic_H2skip_name)
                        If thisStart >= 0 Then
                            name = name.Substring(thisStart + WELSALIXAdmin3x.varMagnetic_H2skip_name.Length)
                        End If
                    End If
                    If WELSALIXAdmin3x.varMagnetic_F2skip_name <> "" Then
                        Dim thisEnd As Integer = name.IndexOf(WELSALIXAdmin3x.varMagnetic_F2skip_name)
                        If thisEnd > 0 Then
                            name = name.Substring(0, thisEnd)
                        End If
                    End If
                End If
                If WELSALIXAdmin3x.varMagnetic_memnocol <> -1 Then
                    memno = Trim(objs(WELSALIXAdmin3x.varMagnetic_memnocol))
                    If WELSALIXAdmin3x.varMagnetic_H2skip_memno <> "" Then
                        Dim thisStart As Integer = memno.IndexOf(WELSALIXAdmin3x.varMagnetic_H2skip_memno)
                        If thisStart >= 0 Then
                            memno = memno.Substring(thisStart + WELSALIXAdmin3x.varMagnetic_H2skip_memno.Length)
                        End If
                    End If
                    If WELSALIXAdmin3x.varMagnetic_F2skip_memno <> "" Then
                        Dim thisEnd As Integer = memno.IndexOf(WELSALIXAdmin3x.varMagnetic_F2skip_memno)
                        If thisEnd > 0 Then
                            memno = memno.Substring(0, thisEnd)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
