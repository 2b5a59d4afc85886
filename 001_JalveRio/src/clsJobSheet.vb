' Saves a job sheet laid out as WinForms controls on a container as XML, and rebuilds those
' controls from that XML. Each control is classed by its name prefix (js_chk, js_txt, js_lbl and
' so on) into an element tag. Each element holds a name attribute and child elements for position,
' size, text and font, plus Check or Value for some kinds. saveJobSheetDesign writes the layout to
' a file in the jobsheet folder under SettingLoc; saveJobSheet stores layout and current values in
' a jobsheet database row. loadJobSheet and loadJobSheetData clear the container, size it, then
' pass each tag's nodes to builder methods that share the yExtra offset.
Imports System.Xml
Imports System.IO

Public Class clsJobSheet

    ''' <summary>
    ''' Vertical offset in pixels added to every Location.y read by the builder methods; for
    ''' example, a stored y of 40 with yExtra 20 places the control at 60. It is 0 until a caller
    ''' sets it.
    ''' </summary>
    Public yExtra As Integer

    ''' <summary>
    ''' Does no setup; the only state, yExtra, keeps its default of 0.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Writes the layout of each recognised control in pJs.controls to "&lt;js_name&gt;.xml" in the
    ''' jobsheet folder, replacing any earlier file. When imagefilepath is not empty it also copies
    ''' the image beside it as "&lt;js_name&gt;.picture". pJs is late-bound, so it must expose a
    ''' controls collection whose items are Control objects. Unlike saveJobSheet, this writes no
    ''' Check or Value elements, so only layout and text are kept.
    ''' </summary>
    Sub saveJobSheetDesign(js_name As String, imagefilepath As String, ByRef pJs As Object)
        Dim updt_cmd As SqlClient.SqlCommand
        Dim memStream As MemoryStream
        Dim memStrTarget As StreamReader
        Dim SysOut As StreamWriter
        Dim settings As XmlWriterSettings
        Dim xmlSSFile As XmlWriter
        Dim cnt As Control
        Dim str As String

        updt_cmd = DB.getlzcmd

        ' The XML is built in memory so it can be read back as one string and then written to disk
        ' in a single step.
        memStream = New MemoryStream()

        SysOut = New System.IO.StreamWriter(memStream)
        settings = New XmlWriterSettings
        settings.Indent = True
        settings.NewLineOnAttributes = True

        xmlSSFile = XmlWriter.Create(SysOut)

        xmlSSFile.WriteStartDocument()

        'Write the Root element
        xmlSSFile.WriteStartElement("jsdesign")

        ' Prefixes are tested in the order listed and the first match wins, so any name starting
        ' with "js_no" is saved as js_no. A control matching no prefix is skipped and leaves no
        ' element.
        For Each cnt In pJs.controls
            Dim proceed As Boolean = False

            If cnt.Name.StartsWith("js_chk") Then
                xmlSSFile.WriteStartElement("js_chk")
                proceed = True
            ElseIf cnt.Name.StartsWith("js_txt") Then
                xmlSSFile.WriteStartElement("js_txt")
                proceed = True
            ElseIf cnt.Name.StartsWith("js_lbl") Then
                xmlSSFile.WriteStartElement("js_lbl")
                proceed = True
            ElseIf cnt.Name.StartsWith("js_no") Then
                xmlSSFile.WriteStartElement("js_no")
                proceed = True
            ElseIf cnt.Name.StartsWith("js_dtp") Then
                xmlSSFile.WriteStartElement("js_dtp")
                proceed = True
            ElseIf cnt.Name.StartsWith("js_cust") Then
                xmlSSFile.WriteStartElement("js_cust")
                proceed = True
            ElseIf cnt.Name.StartsWith("js_regno") Then
                xmlSSFile.WriteStartElement("js_regno")
                proceed = True
            ElseIf cnt.Name.StartsWith("js_prepaidCredit") Then
                xmlSSFile.WriteStartElement("js_prepaidCredit")
                proceed = True
            ElseIf cnt.Name.StartsWith("js_membershipStart") Then
                xmlSSFile.WriteStartElement("js_membershipStart")
                proceed = True
            ElseIf cnt.Name.StartsWith("js_membershipEnd") Then
                xmlSSFile.WriteStartElement("js_membershipEnd")
                proceed = True
            End If

            If proceed = True Then


                ' The full control name is kept so that the loaders can give the rebuilt control
                ' the same Name.
                xmlSSFile.WriteAttributeString("name", cnt.Name)

                'Write the sub-elements of this control
                xmlSSFile.WriteElementString("Location.x", cnt.Location.X)
                xmlSSFile.WriteElementString("Location.y", cnt.Location.Y)
                xmlSSFile.WriteElementString("Width", cnt.Width)
                xmlSSFile.WriteElementString("Height", cnt.Height)
                xmlSSFile.WriteElementString("Text", cnt.Text)
                xmlSSFile.WriteElementString("Font", cnt.Font.ToString)
                ' Closes the element opened for this control; it only runs when proceed is True,
                ' so every start element has exactly one end.
                xmlSSFile.WriteEndElement()
            End If
        Next

        ' Closes the jsdesign root and then the document, so the writer has a complete XML text to
        ' flush.
        xmlSSFile.WriteEndElement()
        xmlSSFile.WriteEndDocument()

        ' Flushing pushes the writer's buffered output through SysOut into memStream.
        ' XmlWriter.Create on a TextWriter does not close its output by default, so memStream can
        ' still be read after Close.
        xmlSSFile.Flush()
        xmlSSFile.Close()

        ' Rewinding to the start is needed, or ReadToEnd would start at the end of the written
        ' data and return nothing.
        memStream.Position = 0
        memStrTarget = New StreamReader(memStream)
        str = memStrTarget.ReadToEnd()

        'save new xml file
        Dim SysWrite As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(SettingLoc & "jobsheet\" & js_name & ".xml", False)
        SysWrite.WriteLine(str)
        SysWrite.Close()

        ' An empty path leaves any .picture file already there in place. File.Copy with overwrite
        ' True replaces an older picture of the same name.
        If imagefilepath <> "" Then
            File.Copy(imagefilepath, SettingLoc & "jobsheet\" & js_name & ".picture", True)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the controls on picJS from an XML string in the form saveJobSheet produces.
    ''' xmlFileName is used as the full image file name inside the jobsheet folder, with no
    ''' extension added. In VB, comparing a String to Nothing is also True for "", so an empty
    ''' string returns at once and leaves the container untouched.
    ''' </summary>
    Sub loadJobSheetData(data As String, xmlFileName As String, ByRef picJS As Object)
        If data = Nothing Then
            Exit Sub
        End If

        ' The old controls and background are removed first so that repeated loads do not stack
        ' controls; the 10x10 size is replaced below in either branch.
        picJS.Controls.Clear()
        picJS.BackgroundImage = Nothing
        picJS.Height = 10
        picJS.Width = 10

        ' LoadXml throws on malformed text, and by then the container has already been cleared.
        Dim xmlDocument As New XmlDataDocument
        xmlDocument.LoadXml(data)

        Dim iPath As String = SettingLoc & "jobsheet\" & xmlFileName

        ' With ImageLayout.None the image is drawn unscaled at the top left and the container
        ' takes the image's exact size, so stored coordinates line up with image pixels. With no
        ' image the container falls back to 600 by 600.
        If File.Exists(iPath) Then
            picJS.BackgroundImageLayout = ImageLayout.None

            Dim backgroundimage As Image = Image.FromFile(iPath)

            picJS.Height = backgroundimage.Height
            picJS.Width = backgroundimage.Width
            picJS.BackgroundImage = backgroundimage
        Else
            picJS.Height = 600
            picJS.Width = 600
        End If


        ' The tags are handled in a fixed order, and that order sets the order of Controls.Add.
        ' WinForms draws controls with lower collection indexes in front, so labels added first
        ' sit above later controls where they overlap.
        Dim xmlnode As XmlNodeList
        xmlnode = xmlDocument.GetElementsByTagName("js_lbl")
        lblLabel(xmlnode, picJS)

        xmlnode = xmlDocument.GetElementsByTagName("js_chk")
        chkBox(xmlnode, picJS)

        xmlnode = xmlDocument.GetElementsByTagName("js_txt")
        txtBox(xmlnode, picJS)

        ' js_no, js_prepaidCredit, js_membershipStart and js_membershipEnd are all rebuilt as
        ' plain TextBoxes through txtBox.
        xmlnode = xmlDocument.GetElementsByTagName("js_no")
        txtBox(xmlnode, picJS)

        xmlnode = xmlDocument.GetElementsByTagName("js_dtp")
        dtp(xmlnode, picJS)

        xmlnode = xmlDocument.GetElementsByTagName("js_cust")
        ' custCbo and regnoCbo each run a database query for every node they build.
        custCbo(xmlnode, picJS)

        xmlnode = xmlDocument.GetElementsByTagName("js_regno")
        regnoCbo(xmlnode, picJS)

        xmlnode = xmlDocument.GetElementsByTagName("js_prepaidCredit")
        txtBox(xmlnode, picJS)

        xmlnode = xmlDocument.GetElementsByTagName("js_membershipStart")
        txtBox(xmlnode, picJS)

        xmlnode = xmlDocument.GetElementsByTagName("js_membershipEnd")
        txtBox(xmlnode, picJS)
    End Sub

    ''' <summary>
    ''' Same rebuild as loadJobSheetData, but it reads "&lt;xmlFileName&gt;.xml" and
    ''' "&lt;xmlFileName&gt;.picture" from the jobsheet folder. If the XML file does not exist, the
    ''' container is left cleared with its size unchanged.
    ''' </summary>
    Sub loadJobSheet(xmlFileName As String, ByRef picJS As Object)
        picJS.Controls.Clear()
        picJS.BackgroundImage = Nothing

        Dim xmlDocument As New XmlDataDocument

        If File.Exists(SettingLoc & "jobsheet\" & xmlFileName & ".xml") Then

            xmlDocument.Load(SettingLoc & "jobsheet\" & xmlFileName & ".xml")

            Dim iPath As String = SettingLoc & "jobsheet\" & xmlFileName & ".picture"

            If File.Exists(iPath) Then
                picJS.BackgroundImageLayout = ImageLayout.None

                Dim backgroundimage As Image = Image.FromFile(iPath)

                picJS.Height = backgroundimage.Height
                picJS.Width = backgroundimage.Width
                picJS.BackgroundImage = backgroundimage
            Else
                picJS.Height = 600
                picJS.Width = 600
            End If


            Dim xmlnode As XmlNodeList
            xmlnode = xmlDocument.GetElementsByTagName("js_lbl")
            lblLabel(xmlnode, picJS)

            xmlnode = xmlDocument.GetElementsByTagName("js_chk")
            chkBox(xmlnode, picJS)

            xmlnode = xmlDocument.GetElementsByTagName("js_txt")
            txtBox(xmlnode, picJS)

            xmlnode = xmlDocument.GetElementsByTagName("js_no")
            txtBox(xmlnode, picJS)

            xmlnode = xmlDocument.GetElementsByTagName("js_dtp")
            dtp(xmlnode, picJS)

            xmlnode = xmlDocument.GetElementsByTagName("js_cust")
            custCbo(xmlnode, picJS)

            xmlnode = xmlDocument.GetElementsByTagName("js_regno")
            regnoCbo(xmlnode, picJS)

            xmlnode = xmlDocument.GetElementsByTagName("js_prepaidCredit")
            txtBox(xmlnode, picJS)

            xmlnode = xmlDocument.GetElementsByTagName("js_membershipStart")
            txtBox(xmlnode, picJS)

            xmlnode = xmlDocument.GetElementsByTagName("js_membershipEnd")
            txtBox(xmlnode, picJS)
        End If


    End Sub

    ''' <summary>
    ''' Saves both layout and current values of the controls on picJS. It stores the XML in the data
    ''' column and also copies some values into their own columns: the js_no text, the date picker
    ''' value, and the customer and vehicle combo selections. If several controls share one of those
    ''' prefixes, the last one in the collection decides the column value.
    ''' </summary>
    Sub saveJobSheet(jobsheetuuid As String, ByRef picJS As Object, imagefilename As String)
        Dim memStream As MemoryStream
        Dim memStrTarget As StreamReader
        Dim SysOut As StreamWriter
        Dim settings As XmlWriterSettings
        Dim xmlSSFile As XmlWriter
        Dim cnt As Control

        memStream = New MemoryStream()

        SysOut = New System.IO.StreamWriter(memStream)
        settings = New XmlWriterSettings
        settings.Indent = True
        settings.NewLineOnAttributes = True

        xmlSSFile = XmlWriter.Create(SysOut)

        xmlSSFile.WriteStartDocument()

        'Write the Root element
        xmlSSFile.WriteStartElement("jsdesign")

        Dim str As String
        Dim js_no, js_dtp As String
        Dim refuuid, customeruuid, vehicleuuid As String

        ' The prefix order here starts with js_lbl, unlike saveJobSheetDesign, but
        ' first-match-wins still applies and unmatched controls are skipped.
        For Each cnt In picJS.Controls

            If cnt.Name.StartsWith("js_lbl") Then
                xmlSSFile.WriteStartElement("js_lbl")
                xmlSSFile.WriteAttributeString("name", cnt.Name)
                xmlSSFile.WriteElementString("Location.x", cnt.Location.X)
                xmlSSFile.WriteElementString("Location.y", cnt.Location.Y)
                xmlSSFile.WriteElementString("Font", cnt.Font.ToString)
                xmlSSFile.WriteElementString("Width", cnt.Width)
                xmlSSFile.WriteElementString("Height", cnt.Height)
                xmlSSFile.WriteElementString("Text", cnt.Text)
                xmlSSFile.WriteEndElement()
            ElseIf cnt.Name.StartsWith("js_chk") Then
                ' A control named js_chk... must be a CheckBox, or this implicit cast throws
                ' InvalidCastException.
                Dim chk As CheckBox = cnt

                xmlSSFile.WriteStartElement("js_chk")
                xmlSSFile.WriteAttributeString("name", cnt.Name)
                xmlSSFile.WriteElementString("Location.x", cnt.Location.X)
                xmlSSFile.WriteElementString("Location.y", cnt.Location.Y)
                xmlSSFile.WriteElementString("Font", cnt.Font.ToString)
                xmlSSFile.WriteElementString("Width", cnt.Width)
                xmlSSFile.WriteElementString("Height", cnt.Height)
                ' Checked becomes the text "True" or "False", which chkBox compares against
                ' exactly when reloading.
                xmlSSFile.WriteElementString("Check", chk.Checked)
                xmlSSFile.WriteElementString("Text", cnt.Text)
                xmlSSFile.WriteEndElement()
            ElseIf cnt.Name.StartsWith("js_txt") Then

                xmlSSFile.WriteStartElement("js_txt")
                xmlSSFile.WriteAttributeString("name", cnt.Name)
                xmlSSFile.WriteElementString("Location.x", cnt.Location.X)
                xmlSSFile.WriteElementString("Location.y", cnt.Location.Y)
                xmlSSFile.WriteElementString("Font", cnt.Font.ToString)
                xmlSSFile.WriteElementString("Width", cnt.Width)
                xmlSSFile.WriteElementString("Height", cnt.Height)
                xmlSSFile.WriteElementString("Text", cnt.Text)
                xmlSSFile.WriteEndElement()

            ElseIf cnt.Name.StartsWith("js_no") Then

                xmlSSFile.WriteStartElement("js_no")
                xmlSSFile.WriteAttributeString("name", cnt.Name)
                xmlSSFile.WriteElementString("Location.x", cnt.Location.X)
                xmlSSFile.WriteElementString("Location.y", cnt.Location.Y)
                xmlSSFile.WriteElementString("Font", cnt.Font.ToString)
                xmlSSFile.WriteElementString("Width", cnt.Width)
                xmlSSFile.WriteElementString("Height", cnt.Height)
                xmlSSFile.WriteElementString("Text", cnt.Text)
                xmlSSFile.WriteEndElement()

                ' Kept for the jobsheetno column; it stays Nothing if no js_no control exists.
                js_no = cnt.Text
            ElseIf cnt.Name.StartsWith("js_dtp") Then
                Dim dv As DateTimePicker = cnt

                xmlSSFile.WriteStartElement("js_dtp")
                xmlSSFile.WriteAttributeString("name", dv.Name)
                xmlSSFile.WriteElementString("Location.x", dv.Location.X)
                xmlSSFile.WriteElementString("Location.y", dv.Location.Y)
                xmlSSFile.WriteElementString("Font", dv.Font.ToString)
                xmlSSFile.WriteElementString("Width", dv.Width)
                xmlSSFile.WriteElementString("Height", dv.Height)
                ' A fixed pattern is used instead of the current culture so that dtp can read it
                ' back with TryParseExact and the same pattern. HH is the 24-hour clock, so 2 PM
                ' is written as 14.
                xmlSSFile.WriteElementString("Value", dv.Value.ToString("yyyy-MM-dd HH:mm:ss"))
                xmlSSFile.WriteEndElement()

                js_dtp = dv.Value.ToString("yyyy-MM-dd HH:mm:ss")

            ElseIf cnt.Name.StartsWith("js_cust") Then
                ' A control named js_cust... must be a ComboBox. When nothing is selected,
                ' SelectedValue is Nothing, which gives an empty Value element and an empty
                ' customeruuid column.
                Dim dv As ComboBox = cnt

                xmlSSFile.WriteStartElement("js_cust")
                xmlSSFile.WriteAttributeString("name", dv.Name)
                xmlSSFile.WriteElementString("Location.x", dv.Location.X)
                xmlSSFile.WriteElementString("Location.y", dv.Location.Y)
                xmlSSFile.WriteElementString("Font", dv.Font.ToString)
                xmlSSFile.WriteElementString("Width", dv.Width)
                xmlSSFile.WriteElementString("Height", dv.Height)
                xmlSSFile.WriteElementString("Text", dv.Text)
                ' The selected key is stored so that custCbo and regnoCbo can select the same
                ' record again. The Text element is written but those loaders ignore it.
                xmlSSFile.WriteElementString("Value", dv.SelectedValue)
                xmlSSFile.WriteEndElement()

                customeruuid = dv.SelectedValue
            ElseIf cnt.Name.StartsWith("js_regno") Then
                Dim dv As ComboBox = cnt

                xmlSSFile.WriteStartElement("js_regno")
                xmlSSFile.WriteAttributeString("name", dv.Name)
                xmlSSFile.WriteElementString("Location.x", dv.Location.X)
                xmlSSFile.WriteElementString("Location.y", dv.Location.Y)
                xmlSSFile.WriteElementString("Font", dv.Font.ToString)
                xmlSSFile.WriteElementString("Width", dv.Width)
                xmlSSFile.WriteElementString("Height", dv.Height)
                xmlSSFile.WriteElementString("Text", dv.Text)
                xmlSSFile.WriteElementString("Value", dv.SelectedValue)
                xmlSSFile.WriteEndElement()

                vehicleuuid = dv.SelectedValue
            ElseIf cnt.Name.StartsWith("js_prepaidCredit") Then

                xmlSSFile.WriteStartElement("js_prepaidCredit")
                xmlSSFile.WriteAttributeString("name", cnt.Name)
                xmlSSFile.WriteElementString("Location.x", cnt.Location.X)
                xmlSSFile.WriteElementString("Location.y", cnt.Location.Y)
                xmlSSFile.WriteElementString("Font", cnt.Font.ToString)
                xmlSSFile.WriteElementString("Width", cnt.Width)
                xmlSSFile.WriteElementString("Height", cnt.Height)
                xmlSSFile.WriteElementString("Text", cnt.Text)
                xmlSSFile.WriteEndElement()
            ElseIf cnt.Name.StartsWith("js_membershipStart") Then

                xmlSSFile.WriteStartElement("js_membershipStart")
                xmlSSFile.WriteAttributeString("name", cnt.Name)
                xmlSSFile.WriteElementString("Location.x", cnt.Location.X)
                xmlSSFile.WriteElementString("Location.y", cnt.Location.Y)
                xmlSSFile.WriteElementString("Font", cnt.Font.ToString)
                xmlSSFile.WriteElementString("Width", cnt.Width)
                xmlSSFile.WriteElementString("Height", cnt.Height)
                xmlSSFile.WriteElementString("Text", cnt.Text)
                xmlSSFile.WriteEndElement()
            ElseIf cnt.Name.StartsWith("js_membershipEnd") Then

                xmlSSFile.WriteStartElement("js_membershipEnd")
                xmlSSFile.WriteAttributeString("name", cnt.Name)
                xmlSSFile.WriteElementString("Location.x", cnt.Location.X)
                xmlSSFile.WriteElementString("Location.y", cnt.Location.Y)
                xmlSSFile.WriteElementString("Font", cnt.Font.ToString)
                xmlSSFile.WriteElementString("Width", cnt.Width)
                xmlSSFile.WriteElementString("Height", cnt.Height)
                xmlSSFile.WriteElementString("Text", cnt.Text)
                xmlSSFile.WriteEndElement()
            End If
        Next

        xmlSSFile.WriteEndElement()
        xmlSSFile.WriteEndDocument()

        xmlSSFile.Flush()
        xmlSSFile.Close()

        ' Rewinds memStream so the whole XML text is read into str.
        memStream.Position = 0
        memStrTarget = New StreamReader(memStream)
        str = memStrTarget.ReadToEnd()

        Dim updt_cmd As SqlClient.SqlCommand
        updt_cmd = DB.getlzcmd

        Dim sqlcmdstr As String
        sqlcmdstr = ""

        ' An empty id means a new sheet: a fresh GUID in its hyphenated string form becomes the
        ' key and a row is inserted. Otherwise the existing row is updated, and companyid and
        ' imagefilename keep their stored values.
        If jobsheetuuid = "" Then
            Dim uuid As Guid
            uuid = Guid.NewGuid()

            ' jobsheetuuid is passed by value, so the generated id is not returned to the caller.
            jobsheetuuid = uuid.ToString

            sqlcmdstr = "insert into jobsheet (jobsheetuuid, jobsheetno, jobsheetdate, companyid, adminuuid, data, refuuid, customeruuid, imagefilename, vehicleuuid) " &
            "values (@jobsheetuuid, @jobsheetno, @jobsheetdate, @companyid, @adminuuid, @data, @refuuid, @customeruuid, @imagefilename, @vehicleuuid)"
        Else
            sqlcmdstr = "Update jobsheet set jobsheetno = @jobsheetno, jobsheetdate = @jobsheetdate, adminuuid = @adminuuid, data = @data, refuuid = @refuuid, " &
                "customeruuid = @customeruuid, vehicleuuid = @vehicleuuid where jobsheetuuid = @jobsheetuuid"
        End If

        ' Clearing the parameters first stops any parameters left from earlier use of this command
        ' object from clashing with the names added below.
        updt_cmd.CommandText = sqlcmdstr
        updt_cmd.Parameters.Clear()
        ' If(x, "") turns Nothing into an empty string. An ADO.NET parameter added with a Nothing
        ' value is not sent at all, which makes the statement fail for a missing parameter.
        updt_cmd.Parameters.AddWithValue("@jobsheetuuid", If(jobsheetuuid, ""))
        updt_cmd.Parameters.AddWithValue("@jobsheetno", If(js_no, ""))
        ' The date goes over as the formatted text from the picker, or as "" when the sheet has no
        ' js_dtp control.
        updt_cmd.Parameters.AddWithValue("@jobsheetdate", If(js_dtp, ""))
        updt_cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid.ToString)
        updt_cmd.Parameters.AddWithValue("@adminuuid", If(WELSALIX3x.currentAdminUUID, ""))
        updt_cmd.Parameters.AddWithValue("@data", If(str, ""))
        updt_cmd.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        updt_cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        updt_cmd.Parameters.AddWithValue("@imagefilename", If(imagefilename, ""))
        updt_cmd.Parameters.AddWithValue("@vehicleuuid", If(vehicleuuid, ""))
        ' The connection is opened only around this single statement and closed right after it.
        updt_cmd.Connection.Open()
        updt_cmd.ExecuteNonQuery()
        updt_cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Adds one CheckBox to picJs for each js_chk node, restoring its name, position, size, text,
    ''' font and checked state. ctrlSeq is worked out from each node's name, so the last node
    ''' decides the result. A name with no "1" gives 1. For "js_chk1", Val reads the part before the
    ''' first "1", "js_chk", stops at the first non-numeric character and gives 0. The loop starts
    ''' at ctrlSeq while it is still 0, so it covers every node, and an empty list returns 0.
    ''' </summary>
    Function chkBox(xmlnode As XmlNodeList, ByRef picJs As Object) As Integer

        Dim ctrlSeq As Integer = 0
        Dim js_name As String
        Dim lx, ly As Integer
        Dim chk As CheckBox
        Dim xnl As XmlNodeList
        Dim subnode As XmlNode

        Dim i As Integer
        Dim j As Integer

        For i = ctrlSeq To xmlnode.Count - 1

            js_name = xmlnode(i).Attributes("name").Value

            If js_name.IndexOf("1") < 0 Then
                ctrlSeq = 1
            Else
                ctrlSeq = Val(js_name.Substring(0, js_name.IndexOf("1")))
            End If

            chk = New CheckBox

            xnl = xmlnode(i).ChildNodes

            For j = 0 To xnl.Count - 1
                subnode = xnl(j)

                ' The name is set once per child node, so a node with no children leaves the
                ' control with an empty Name.
                chk.Name = js_name

                Select Case subnode.Name
                    Case "Location.x"
                        ' lx and ly are not reset between nodes, so a node with no Location.x or
                        ' Location.y keeps the previous node's coordinate.
                        lx = Val(subnode.InnerText)
                    Case "Location.y"
                        ly = Val(subnode.InnerText) + yExtra
                    Case "Width"
                        chk.Width = Val(subnode.InnerText)
                    Case "Height"
                        chk.Height = Val(subnode.InnerText)
                    Case "Text"
                        chk.Text = subnode.InnerText
                    Case "Font"
                        ' The stored text is split on commas and then on "=". For "[Font:
                        ' Name=Arial, Size=9, Units=3]", s(1) is "Arial", f(1) is "9" and Val
                        ' gives 9. The text must have at least two comma-separated parts, each
                        ' containing "=".
                        Dim Fnt() As String = Split(subnode.InnerText, ",")
                        If Fnt.Count > 0 Then
                            Dim s() As String = Fnt(0).Split("=")
                            Dim f() As String = Fnt(1).Split("=")
                            chk.Font = New System.Drawing.Font(s(1), Val(f(1)))
                        End If
                    Case "Check"
                        ' Only the exact text "True" checks the box; any other value, including
                        ' "true", leaves it unchecked.
                        If subnode.InnerText = "True" Then
                            chk.Checked = True
                        Else
                            chk.Checked = False
                        End If

                End Select

            Next

            ' The location is set once after all child nodes are read, so both coordinates are
            ' known by then.
            chk.Location = New Point(lx, ly)

            picJs.Controls.Add(chk)
        Next

        Return ctrlSeq

    End Function

    ''' <summary>
    ''' Builds one drop-down per js_regno node, each bound to its own DataTable of vehicle rows.
    ''' regno is shown and vhcuuid is the value. DropDownList limits the user to the bound items.
    ''' The returned ctrlSeq follows the same name rule as chkBox.
    ''' </summary>
    Function regnoCbo(xmlnode As XmlNodeList, ByRef picJs As Object) As Integer

        Dim ctrlSeq As Integer = 0
        Dim js_name As String
        Dim lx, ly As Integer
        Dim cbo As ComboBox
        Dim xnl As XmlNodeList
        Dim subnode As XmlNode
        Dim rd As SqlClient.SqlDataReader
        Dim dt As DataTable

        Dim i As Integer
        Dim j As Integer

        For i = ctrlSeq To xmlnode.Count - 1

            js_name = xmlnode(i).Attributes("name").Value

            If js_name.IndexOf("1") < 0 Then
                ctrlSeq = 1
            Else
                ctrlSeq = Val(js_name.Substring(0, js_name.IndexOf("1")))
            End If

            cbo = New ComboBox

            Dim cmd As SqlClient.SqlCommand = getCmd()
            dt = New DataTable

            ' Each combo runs its own query on the offline column, so n nodes mean n round trips.
            cmd.CommandText = "select vhcuuid, regno from vehicle where offline!=3 or offline = null"
            cmd.Connection.Open()
            rd = cmd.ExecuteReader
            ' The reader must be fully loaded into dt before the connection is closed; the combo
            ' then binds to the in-memory table, not to the reader.
            dt.Load(rd)
            cmd.Connection.Close()
            cbo.DataSource = dt
            cbo.DisplayMember = "regno"
            cbo.ValueMember = "vhcuuid"
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
            Dim value As String = ""

            xnl = xmlnode(i).ChildNodes

            For j = 0 To xnl.Count - 1
                subnode = xnl(j)

                cbo.Name = js_name

                Select Case subnode.Name
                    Case "Location.x"
                        lx = Val(subnode.InnerText)
                    Case "Location.y"
                        ly = Val(subnode.InnerText) + yExtra
                    Case "Width"
                        cbo.Width = Val(subnode.InnerText)
                    Case "Height"
                        cbo.Height = Val(subnode.InnerText)
                    ' Stored text is ignored, because the shown text comes from the record picked
                    ' through Value.
                    Case "Text"
                    Case "Font"
                        Dim Fnt() As String = Split(subnode.InnerText, ",")
                        If Fnt.Count > 0 Then
                            Dim s() As String = Fnt(0).Split("=")
                            Dim f() As String = Fnt(1).Split("=")
                            cbo.Font = New System.Drawing.Font(s(1), Val(f(1)))
                        End If
                    Case "Value"
                        value = subnode.InnerText
                End Select

            Next

            cbo.Location = New Point(lx, ly)

            ' SelectedValue is set after Add so the combo is part of the container and can take
            ' its binding context; value "" comes from a node with no Value element.
            picJs.Controls.Add(cbo)
            cbo.SelectedValue = value
        Next

        Return ctrlSeq

    End Function

    ''' <summary>
    ''' Same as regnoCbo but bound to customer rows, showing comname with customeruuid as the value,
    ''' and it returns nothing.
    ''' </summary>
    Sub custCbo(xmlnode As XmlNodeList, ByRef picJs As Object)

        Dim js_name As String
        Dim lx, ly As Integer
        Dim cbo As ComboBox
        Dim xnl As XmlNodeList
        Dim subnode As XmlNode
        Dim rd As SqlClient.SqlDataReader
        Dim dt As DataTable

        Dim i As Integer
        Dim j As Integer

        For i = 0 To xmlnode.Count - 1

            js_name = xmlnode(i).Attributes("name").Value

            cbo = New ComboBox

            Dim cmd As SqlClient.SqlCommand = getCmd()
            dt = New DataTable

            cmd.CommandText = "select comname, customeruuid from customer where offline !=3 or offline = null"
            cmd.Connection.Open()
            rd = cmd.ExecuteReader
            dt.Load(rd)
            cmd.Connection.Close()
            cbo.DataSource = dt
            cbo.DisplayMember = "comname"
            cbo.ValueMember = "customeruuid"
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
            Dim value As String = ""

            xnl = xmlnode(i).ChildNodes

            For j = 0 To xnl.Count - 1
                subnode = xnl(j)

                cbo.Name = js_name

                Select Case subnode.Name
                    Case "Location.x"
                        lx = Val(subnode.InnerText)
                    Case "Location.y"
                        ly = Val(subnode.InnerText) + yExtra
                    Case "Width"
                        cbo.Width = Val(subnode.InnerText)
                    Case "Height"
                        cbo.Height = Val(subnode.InnerText)
                    Case "Text"
                    Case "Font"
                        Dim Fnt() As String = Split(subnode.InnerText, ",")
                        If Fnt.Count > 0 Then
                            Dim s() As String = Fnt(0).Split("=")
                            Dim f() As String = Fnt(1).Split("=")
                            cbo.Font = New System.Drawing.Font(s(1), Val(f(1)))
                        End If
                    Case "Value"
                        value = subnode.InnerText
                End Select

            Next

            cbo.Location = New Point(lx, ly)

            picJs.Controls.Add(cbo)
            ' Tries to select the stored customeruuid again; this works only if that key is among
            ' the rows just loaded.
            cbo.SelectedValue = value
        Next
    End Sub

    ''' <summary>
    ''' Adds one TextBox per node for the js_txt, js_no, js_prepaidCredit, js_membershipStart and
    ''' js_membershipEnd tags, restoring its text and layout. The result follows the same name rule
    ''' as chkBox.
    ''' </summary>
    Function txtBox(xmlnode As XmlNodeList, ByRef picJs As Object) As Integer
        Dim ctrlSeq As Integer = 0
        Dim xnl As XmlNodeList
        Dim subnode As XmlNode
        Dim js_name As String
        Dim txt As TextBox
        Dim lx, ly As Integer
        Dim i As Integer
        Dim j As Integer

        For i = ctrlSeq To xmlnode.Count - 1

            js_name = xmlnode(i).Attributes("name").Value

            If js_name.IndexOf("1") < 0 Then
                ctrlSeq = 1
            Else
                ctrlSeq = Val(js_name.Substring(0, js_name.IndexOf("1")))
            End If


            txt = New TextBox

            xnl = xmlnode(i).ChildNodes

            For j = 0 To xnl.Count - 1
                subnode = xnl(j)

                txt.Name = js_name

                Select Case subnode.Name
                    Case "Location.x"
                        lx = Val(subnode.InnerText)
                    Case "Location.y"
                        ly = Val(subnode.InnerText) + yExtra
                    Case "Width"
                        txt.Width = Val(subnode.InnerText)
                    Case "Height"
                        txt.Height = Val(subnode.InnerText)
                    Case "Text"
                        ' The saved text, such as a number or amount a user typed, is put back as
                        ' is.
                        txt.Text = subnode.InnerText
                    Case "Font"
                        Dim Fnt() As String = Split(subnode.InnerText, ",")
                        If Fnt.Count > 0 Then
                            Dim s() As String = Fnt(0).Split("=")
                            Dim f() As String = Fnt(1).Split("=")
                            txt.Font = New System.Drawing.Font(s(1), Val(f(1)))
                        End If
                End Select

            Next
            txt.Location = New Point(lx, ly)

            picJs.Controls.Add(txt)
        Next

        Return ctrlSeq
    End Function

    ''' <summary>
    ''' Works like txtBox but skips the name-based sequence step, so ctrlSeq stays 0 and that is the
    ''' result.
    ''' </summary>
    Function jsno(xmlnode As XmlNodeList, ByRef picJs As Object) As Integer
        Dim ctrlSeq As Integer = 0
        Dim xnl As XmlNodeList
        Dim subnode As XmlNode
        Dim js_name As String
        Dim txt As TextBox
        Dim lx, ly As Integer
        Dim i As Integer
        Dim j As Integer

        For i = ctrlSeq To xmlnode.Count - 1

            js_name = xmlnode(i).Attributes("name").Value

            txt = New TextBox

            xnl = xmlnode(i).ChildNodes

            For j = 0 To xnl.Count - 1
                subnode = xnl(j)

                txt.Name = js_name

                Select Case subnode.Name
                    Case "Location.x"
                        lx = Val(subnode.InnerText)
                    Case "Location.y"
                        ly = Val(subnode.InnerText) + yExtra
                    Case "Width"
                        txt.Width = Val(subnode.InnerText)
                    Case "Height"
                        txt.Height = Val(subnode.InnerText)
                    Case "Text"
                        txt.Text = subnode.InnerText
                    Case "Font"
                        Dim Fnt() As String = Split(subnode.InnerText, ",")
                        If Fnt.Count > 0 Then
                            Dim s() As String = Fnt(0).Split("=")
                            Dim f() As String = Fnt(1).Split("=")
                            txt.Font = New System.Drawing.Font(s(1), Val(f(1)))
                        End If
                End Select

            Next
            txt.Location = New Point(lx, ly)

            picJs.Controls.Add(txt)
        Next

        Return ctrlSeq
    End Function

    ''' <summary>
    ''' Adds one Label per js_lbl node. Its loop starts at 0 directly rather than at ctrlSeq, with
    ''' the same result since ctrlSeq is 0 at that point.
    ''' </summary>
    Function lblLabel(xmlnode As XmlNodeList, ByRef picJs As Object) As Integer
        Dim ctrlSeq As Integer = 0
        Dim xnl As XmlNodeList
        Dim subnode As XmlNode
        Dim js_name As String
        Dim lbl As Label
        Dim lx, ly As Integer
        Dim i As Integer
        Dim j As Integer

        For i = 0 To xmlnode.Count - 1

            js_name = xmlnode(i).Attributes("name").Value

            If js_name.IndexOf("1") < 0 Then
                ctrlSeq = 1
            Else
                ctrlSeq = Val(js_name.Substring(0, js_name.IndexOf("1")))
            End If


            lbl = New System.Windows.Forms.Label

            xnl = xmlnode(i).ChildNodes
            For j = 0 To xnl.Count - 1
                subnode = xnl(j)

                lbl.Name = js_name

                Select Case subnode.Name
                    Case "Location.x"
                        lx = Val(subnode.InnerText)
                    Case "Location.y"
                        ly = Val(subnode.InnerText) + yExtra
                    Case "Width"
                        lbl.Width = Val(subnode.InnerText)
                    Case "Height"
                        lbl.Height = Val(subnode.InnerText)
                    Case "Text"
                        lbl.Text = subnode.InnerText
                    Case "Font"
                        Dim Fnt() As String = Split(subnode.InnerText, ",")
                        If Fnt.Count > 0 Then
                            Dim s() As String = Fnt(0).Split("=")
                            Dim f() As String = Fnt(1).Split("=")
                            lbl.Font = New System.Drawing.Font(s(1), Val(f(1)))
                        End If
                End Select

            Next

            lbl.Location = New Point(lx, ly)
            picJs.Controls.Add(lbl)
        Next

        Return ctrlSeq
    End Function

    ''' <summary>
    ''' Adds one DateTimePicker per js_dtp node. saveJobSheet stores its date in a Value element,
    ''' and a Text element is applied if present.
    ''' </summary>
    Sub dtp(xmlnode As XmlNodeList, ByRef picJs As Object)
        Dim xnl As XmlNodeList
        Dim subnode As XmlNode
        Dim js_name As String
        Dim dv As DateTimePicker
        Dim lx, ly As Integer
        Dim i As Integer
        Dim j As Integer

        For i = 0 To xmlnode.Count - 1

            js_name = xmlnode(i).Attributes("name").Value

            dv = New DateTimePicker

            xnl = xmlnode(i).ChildNodes
            For j = 0 To xnl.Count - 1
                subnode = xnl(j)

                dv.Name = js_name

                Select Case subnode.Name
                    Case "Location.x"
                        lx = Val(subnode.InnerText)
                    Case "Location.y"
                        ly = Val(subnode.InnerText) + yExtra
                    Case "Width"
                        dv.Width = Val(subnode.InnerText)
                    Case "Height"
                        dv.Height = Val(subnode.InnerText)
                    Case "Text"
                        dv.Text = subnode.InnerText
                    Case "Font"
                        Dim Fnt() As String = Split(subnode.InnerText, ",")
                        If Fnt.Count > 0 Then
                            Dim s() As String = Fnt(0).Split("=")
                            Dim f() As String = Fnt(1).Split("=")
                            dv.Font = New System.Drawing.Font(s(1), Val(f(1)))
                        End If
                    ' VB passes the dv.Value property ByRef through a temporary and writes it back
                    ' after the call. When parsing fails, TryParseExact yields DateTime.MinValue.
                    ' Writing that back is below the picker's minimum date and throws
                    ' ArgumentOutOfRangeException, which sends control to the Catch branch.
                    Case "Value"
                        Try
                            Date.TryParseExact(subnode.InnerText, "yyyy-MM-dd HH:mm:ss", New System.Globalization.CultureInfo("en-US"),
                                      System.Globalization.DateTimeStyles.None, dv.Value)
                        Catch ex As Exception
                            ' The raw text and a fixed default string go to
                            ' WELSALIX3x.parseDateTime3. Its string result is converted to Date
                            ' when assigned to Value.
                            Dim cmpPickle As String = WELSALIX3x.parseDateTime3(subnode.InnerText, "1949-01-01 00:00:01")
                            dv.Value = cmpPickle
                        End Try


                End Select

            Next

            ' Placed after all children are read; lx and ly carry over from the previous node when
            ' a node has no coordinates.
            dv.Location = New Point(lx, ly)
            picJs.Controls.Add(dv)

        Next

    End Sub

    ''' <summary>
    ''' Runs a select through the command from DB.getlzcmd, opening the connection only around
    ''' ExecuteReader, and returns the row variable.
    ''' </summary>
    Function getJobSheetDataRow(jobsheetuuid As String) As DataRow
        Dim rd As SqlClient.SqlDataReader
        Dim row As DataRow
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd

        cmd.CommandText = "SELECT jobsheetuuid, jobsheetno, companyid, created_date, jobsheetdate, adminuuid, data, refuuid, customeruuid, imagefilename, vehicleuuid from customer where offline !=3 or offline = null"
        cmd.Connection.Open()
        rd = cmd.ExecuteReader
        cmd.Connection.Close()

        Return row
    End Function


End Class
