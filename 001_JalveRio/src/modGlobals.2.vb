Imports System.Drawing.Image
Imports System.Drawing.Drawing2D
Partial Module modGlobals

#Region "Backup n Compression"
    ''' <summary>
    ''' Adds each listed settings and database file only when it exists, so missing files are
    ''' skipped without error. With no name given, the archive name comes from the weekday and a
    ''' seconds bucket, so names repeat from week to week. The function returns True on every path;
    ''' any exception only shows a message box.
    ''' </summary>
    Function backupNow(Optional ByVal bckfile As String = "") As Boolean
        Dim sec As Integer
        If bckfile = "" Then
            ' The seconds value is divided by 10 and rounded with CInt's banker's rounding, so 37
            ' s gives 3.7 and becomes 4, 25 s gives 2.5 and becomes 2, and 55 s gives 5.5 and
            ' becomes 6; the bucket ranges from 0 to 6.
            sec = CInt(Val(Date.Now.ToString("ss")) / 10)
            bckfile = Date.Now.ToString("ddd") & "_" & sec.ToString & ".zip"
        End If

        Try
            Using zip As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile

                If IO.File.Exists(My.Settings.fileLoc & "\bex.inf") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\bex.inf")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\oldbad.inf") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\oldbad.inf")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt1.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt1.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt2.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt2.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt3.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt3.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt4.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt4.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt5.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt5.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt6.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt6.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt7.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt7.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt8.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt8.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt9.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt9.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt10.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt10.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\prt11.vxd") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\prt11.vxd")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\py.inf") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\py.inf")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\sett.inf") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\sett.inf")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\sn.inf") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\sn.inf")
                End If
                If IO.File.Exists(My.Settings.fileLoc & "\sync.inf") = True Then
                    zip.AddFile(My.Settings.fileLoc & "\sync.inf")
                End If
                If IO.File.Exists(My.Settings.DBLoc & "\welsalix3x.sdf") = True Then
                    zip.AddFile(My.Settings.DBLoc & "\welsalix3x.sdf")
                End If
                If IO.File.Exists(My.Settings.DBLoc & "\lzdb.sdf") = True Then
                    zip.AddFile(My.Settings.DBLoc & "\lzdb.sdf")
                End If

                Dim fName As String
                Dim ImageFile As String
                ' Each file in the img folder is added with the img folder path as its directory
                ' inside the archive. GetFiles throws if that folder is missing, and the catch
                ' below then ends the backup before anything is saved.
                For Each ImageFile In IO.Directory.GetFiles(My.Settings.fileLoc & "\img")
                    fName = System.IO.Path.GetFileName(ImageFile)
                    zip.AddFile(System.IO.Path.GetFullPath(ImageFile).ToString, My.Settings.fileLoc & "\img")
                Next

                If IO.File.Exists(bckfile) = True Then
                    IO.File.Delete(bckfile)
                End If

                ' In the Ionic.Zip library, a threshold of -1 turns off parallel deflate, so
                ' compression runs on a single thread.
                zip.ParallelDeflateThreshold = -1

                ' The archive is written into fileLoc under the generated or given name.
                zip.Save(My.Settings.fileLoc & "\" & bckfile)
            End Using
        Catch eX As Exception
            MsgBox("backup error " & eX.Message)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Scales the image so its width equals the width argument and keeps the aspect ratio. For
    ''' example, 600x400 at the default 150 gives scale 0.25 and a 150x100 bitmap.
    ''' </summary>
    Public Function resizePhoto(ByVal sourceImg As Image, Optional ByVal width As Integer = 150) As Image
        Dim sourceBitmap As Bitmap = New Bitmap(sourceImg)
        Dim scale As Single = width / sourceBitmap.Width
        Dim newImage As New Bitmap(CInt(sourceBitmap.Width * scale), CInt(sourceBitmap.Height * scale))
        With Graphics.FromImage(newImage)
            ' The draw rectangle is one pixel wider and taller than the new bitmap, so the scaled
            ' picture extends past the right and bottom edges instead of stopping short of them.
            .DrawImage(sourceBitmap, 0, 0, newImage.Width + 1, newImage.Height + 1)
        End With
        Return newImage
    End Function

#End Region
#Region "TaxSrvcConvert"

    ''' <summary>
    ''' Despite its name, this reads the tax settings, not the service settings, and updates
    ''' overalltax_enable, overalltax_type and overalltax. It returns "" when tax is disabled or the
    ''' type is not recognised.
    ''' </summary>
    Function srvc_charge_string() As String
        Dim srvc_value As String = ""
        ' For online settings, the type is inferred from whether the text contains "%". Val reads
        ' only the leading number, so "6%" yields 6.
        If WELSALIXAdmin3x.varTaxOnline = True Then
            overalltax_enable = WELSALIX3x.getOverallTax_enabled()
            Try
                If WELSALIX3x.getOverallTax_txt.Contains("%") Then
                    overalltax_type = "Percentage"
                Else
                    overalltax_type = "Amount"
                End If
                overalltax = Val(WELSALIX3x.getOverallTax_txt)
            Catch ex As Exception
                overalltax = Nothing
            End Try
            If overalltax_enable = True Then
                srvc_value = WELSALIX3x.getOverallTax_txt
            End If
        ElseIf WELSALIXAdmin3x.varTaxOnline = False Then
            If WELSALIXAdmin3x.varTaxEnabled = True Then
                overalltax_enable = True

                overalltax_type = WELSALIXAdmin3x.varTaxType
                overalltax = Val(WELSALIXAdmin3x.varTaxAmount)

                ' Offline types other than "Percentage" and "Amount" leave the result empty even
                ' though overalltax_enable is True.
                If overalltax_type = "Percentage" Then
                    srvc_value = overalltax.ToString & "%"
                ElseIf overalltax_type = "Amount" Then
                    srvc_value = overalltax.ToString
                End If
            Else
                overalltax_enable = False
            End If
        End If

        Return srvc_value
    End Function


    ''' <summary>
    ''' Works out the service charge on top of amount2Add, returns the new total, and passes the
    ''' charge itself back through srvc_value. For example, 100 with "10%" sets srvc_value to
    ''' "10.00" and returns "110.00"; 100 with "5" sets "5.00" and returns "105.00".
    ''' </summary>
    Function srvc_add(ByVal amount2Add As Double, ByRef srvc_value As String, ByVal srvcString As String) As String
        Dim srvc_added As String
        Dim tempStr As String
        tempStr = srvcString
        Dim trimStr As String = tempStr.Replace("%", "")
        If Val(trimStr) > 0 Then
            If srvcString.Contains("%") Then
                srvc_value = (Val(amount2Add) * Val(trimStr) / 100).ToString("0.00")
            Else
                srvc_value = Val(trimStr).ToString("0.00")
            End If
            srvc_added = (Val(amount2Add) + Val(srvc_value)).ToString("0.00")
        Else
            ' A missing, zero, negative or non-numeric charge leaves the amount unchanged and
            ' resets srvc_value to "0.00".
            srvc_added = amount2Add.ToString("0.00")
            srvc_value = "0.00"
        End If
        ' A total of zero or less is returned as "0" rather than as a formatted decimal.
        If Val(srvc_added) <= 0 Then
            srvc_added = "0"
        End If
        Return srvc_added
    End Function

    ''' <summary>
    ''' The srvcString argument is ignored; the charge string is always rebuilt from the current
    ''' settings. srvc_value receives the amount before service, and the function returns the
    ''' service portion rounded by roundup.
    ''' </summary>
    Function srvc_reduce(ByVal amount2reduce As Double, ByRef srvc_value As String, Optional ByVal srvcString As String = "") As String

        Dim srvc_minused As String

        Dim srvc_to_charge As String = srvc_string(WELSALIX3x.getOverallsrvc_enabled, WELSALIX3x.getOverallsrvc_txt, WELSALIXAdmin3x.varSrvcEnabled, WELSALIXAdmin3x.varSrvcOnline, WELSALIXAdmin3x.varSrvcAmount, WELSALIXAdmin3x.varSrvcType)

        Dim tempStr As String = srvc_to_charge
        Dim trimStr As String = tempStr.Replace("%", "")

        If Val(trimStr) > 0 Then
            If srvc_to_charge.Contains("%") Then
                ' For a rate, the base is found by dividing out the charge: 110 with "10%" gives
                ' 110 / 1.1 = 100.00, so the returned portion is roundup(10) = "10.00". A flat "5"
                ' on 105 gives a base of 100.00 and a portion of 5.00.
                srvc_value = (Val(amount2reduce) / (1 + (Val(trimStr) / 100))).ToString("0.00")
            Else
                srvc_value = (Val(amount2reduce) - Val(trimStr)).ToString("0.00")
            End If

            srvc_minused = roundup(Val(amount2reduce) - Val(srvc_value)).ToString("0.00")

        Else
            srvc_minused = amount2reduce.ToString("0.00")
        End If

        If Val(srvc_minused) <= 0 Then
            srvc_minused = "0"
        End If
        ' The string is compared numerically with the input. When no charge applies, the formatted
        ' amount equals the input and "" is returned, so callers can treat "" as no service
        ' portion.
        If srvc_minused = amount2reduce Then
            Return ""
        Else
            Return srvc_minused
        End If
    End Function

    ''' <summary>
    ''' Works like the tax settings reader but takes the service settings as arguments and writes
    ''' the overallsrvc fields. Offline, "Inclusive Percent" is also rendered with a "%" suffix.
    ''' </summary>
    Function srvc_string(ByVal getOverallsrvc_enabled As Boolean, ByVal getOverallsrvc_txt As String, ByVal varSrvcEnabled As Boolean, ByVal varSrvcOnline As Boolean, ByVal varSrvcAmount As String, ByVal varSrvcType As String) As String
        Dim srvc_value As String = ""
        If varSrvcOnline = True Then
            overallsrvc_enable = getOverallsrvc_enabled
            Try
                If getOverallsrvc_txt.Contains("%") Then
                    overallsrvc_type = "Percentage"
                Else
                    overallsrvc_type = "Amount"
                End If
                overallsrvc = Val(getOverallsrvc_txt)
            Catch ex As Exception
                overallsrvc = Nothing
            End Try
            If overallsrvc_enable = True Then
                srvc_value = getOverallsrvc_txt
            End If
        ElseIf varSrvcOnline = False Then
            If varSrvcEnabled = True Then
                overallsrvc_enable = True

                overallsrvc_type = varSrvcType
                overallsrvc = Val(varSrvcAmount)

                If overallsrvc_type = "Percentage" Or overallsrvc_type = "Inclusive Percent" Then
                    srvc_value = overallsrvc.ToString & "%"
                ElseIf overallsrvc_type = "Amount" Then
                    srvc_value = overallsrvc.ToString
                End If
            Else
                overallsrvc_enable = False
            End If
        End If
        Return srvc_value
    End Function

    ''' <summary>
    ''' Builds the tax charge string from the given settings, updates the overalltax fields, and
    ''' also sets the caption of Label2 on the item payment form. In the online branch only the type
    ''' and the enable flag are set; overalltax is left as it was, except that the catch sets it to
    ''' Nothing.
    ''' </summary>
    Function tax_string(ByVal getOverallTax_enabled As Boolean, ByVal getOverallTax_type As String, ByVal getOverallTax_txt As String, ByVal varTaxEnabled As Boolean, ByVal varTaxOnline As Boolean, ByVal varTaxAmount As String, ByVal varTaxType As String) As String
        Dim tax_to_charge As String = ""
        Dim tmpTaxType As String = ""
        If varTaxOnline = True Then
            overalltax_enable = getOverallTax_enabled
            Try
                tmpTaxType = getOverallTax_type
                ' Online "Exclusive" types are mapped to the plain "Percentage" and "Amount"
                ' names, while inclusive types pass through unchanged, so the percent test below
                ' covers both kinds.
                If tmpTaxType = "Exclusive Percent" Then
                    overalltax_type = "Percentage"
                ElseIf tmpTaxType = "Exclusive Amount" Then
                    overalltax_type = "Amount"
                Else
                    overalltax_type = tmpTaxType
                End If
            Catch ex As Exception
                overalltax = Nothing
            End Try
            If overalltax_enable = True Then
                tax_to_charge = getOverallTax_txt
                If overalltax_type = "Percentage" Or overalltax_type = "Inclusive Percent" Then
                    tax_to_charge = tax_to_charge + "%"
                ElseIf overalltax_type = "Amount" Or overalltax_type = "Inclusive Amount" Then
                    tax_to_charge = tax_to_charge
                End If
            End If
        ElseIf varTaxOnline = False Then
            If varTaxEnabled = True Then
                overalltax_enable = True

                overalltax_type = varTaxType
                overalltax = Val(varTaxAmount)

                If overalltax_type = "Percentage" Or overalltax_type = "Inclusive Percent" Then
                    tax_to_charge = overalltax.ToString & "%"
                ElseIf overalltax_type = "Amount" Or overalltax_type = "Inclusive Amount" Then
                    tax_to_charge = overalltax.ToString
                End If
            Else
                overalltax_enable = False
            End If
        End If

        ' Both branches set the same localized "Before <tax label>" text through languageSwitcher.
        ' When tax is disabled, overalltax_type keeps its value from the previous call.
        If overalltax_type = "Inclusive Percent" Or overalltax_type = "Inclusive Amount" Then
            frmItemPay3x.Label2.Text = WELSALIXAdmin3x.languageSwitcher("Before " & WELSALIXAdmin3x.varTaxLabel, "Sebelum " & WELSALIXAdmin3x.varTaxLabel, "税前")
        Else
            frmItemPay3x.Label2.Text = WELSALIXAdmin3x.languageSwitcher("Before " & WELSALIXAdmin3x.varTaxLabel, "Sebelum " & WELSALIXAdmin3x.varTaxLabel, "税前")
        End If
        Return tax_to_charge
    End Function

    ''' <summary>
    ''' Works like srvc_add for tax: 100 with "6%" sets tax_value to "6.00" and returns "106.00".
    ''' When the rate is not positive, tax_value is not assigned, so the caller's previous value
    ''' stays.
    ''' </summary>
    Function tax_add(ByVal amount2Add As Double, ByRef tax_value As String, ByVal taxString As String) As String
        tax_add = ""
        Dim tempStr As String = taxString
        Dim trimStr As String = tempStr.Replace("%", "")

        If Val(trimStr) > 0 Then

            If taxString.Contains("%") Then
                tax_value = (Val(amount2Add) * Val(trimStr) / 100).ToString("0.00")
            Else
                tax_value = Val(trimStr).ToString("0.00")
            End If

            tax_add = (Val(amount2Add) + Val(tax_value)).ToString("0.00")
        Else
            tax_add = amount2Add.ToString("0.00")
        End If
        If Val(tax_add) <= 0 Then
            tax_add = "0"
        End If
    End Function

    ''' <summary>
    ''' For tax already included in the price, the total is returned unchanged and only tax_value is
    ''' derived. The amount returned is the same on every branch.
    ''' </summary>
    Function tax_calc_inclu(ByVal amount2Add As Double, ByRef tax_value As String, ByVal taxString As String) As String
        Dim amt_before As String
        Dim tempStr As String = taxString
        Dim trimStr As String = tempStr.Replace("%", "")

        If Val(trimStr) > 0 Then

            If taxString.Contains("%") Then
                ' The pre-tax amount is the total divided by (rate+100)/100: 106 with "6%" gives
                ' 100.00, so tax_value is 106 - 100.00 = "6.00". The string amt_before is
                ' converted implicitly during the subtraction.
                amt_before = (Val(amount2Add) / ((Val(trimStr) + 100) / 100)).ToString("0.00")
                tax_value = (amount2Add - amt_before).ToString("0.00")
            Else
                tax_value = Val(trimStr).ToString("0.00")
            End If

            tax_calc_inclu = amount2Add.ToString("0.00")
        Else
            tax_calc_inclu = amount2Add.ToString("0.00")
        End If
        If Val(tax_calc_inclu) <= 0 Then
            tax_calc_inclu = "0"
        End If
    End Function

    ''' <summary>
    ''' Splits a tax-inclusive amount for exclusive tax: tax_value receives the pre-tax base and the
    ''' function returns the rounded tax portion. An empty tax_charged is replaced by the string
    ''' built from the current settings, which also updates the payment form label.
    ''' </summary>
    Function tax_reduce(ByVal amount2reduce As Double, ByRef tax_value As String, Optional ByVal tax_charged As String = "") As String

        Dim tax_minused As String

        If tax_charged = "" Then
            tax_charged = tax_string(WELSALIX3x.getOverallTax_enabled, WELSALIX3x.getOverallTax_type, WELSALIX3x.getOverallTax_txt, WELSALIXAdmin3x.varTaxEnabled, WELSALIXAdmin3x.varTaxOnline, WELSALIXAdmin3x.varTaxAmount, WELSALIXAdmin3x.varTaxType)
        End If
        Dim tempStr As String = tax_charged.Replace("incl", "")
        Dim trimStr As String = tempStr.Replace("%", "")
        Dim taxas As Double = Val(trimStr)

        ' The inclusive check reads the local admin tax type, not the tax_charged string.
        ' Inclusive setups therefore give a portion of "0", which is returned as "0" unless the
        ' amount itself is zero.
        If WELSALIXAdmin3x.varTaxType = "Inclusive Percent" Or WELSALIXAdmin3x.varTaxType = "Inclusive Amount" Then
            tax_minused = "0"
        Else
            If taxas > 0 Then
                If tax_charged.Contains("%") Then
                    ' 106 with "6%" gives tax_value "100.00" and a returned portion of roundup(6)
                    ' = "6.00". A flat "5" on 105 gives "100.00" and "5.00".
                    tax_value = (Val(amount2reduce) / (1 + (taxas / 100))).ToString("0.00")
                Else
                    tax_value = (Val(amount2reduce) - taxas).ToString("0.00")
                End If

                tax_minused = roundup(Val(amount2reduce) - Val(tax_value)).ToString("0.00")

            Else
                tax_minused = amount2reduce.ToString("0.00")
            End If
        End If
        If Val(tax_minused) <= 0 Then
            tax_minused = "0"
        End If

        ' As in srvc_reduce, "" means the computed portion equals the input amount, which happens
        ' when no positive tax applies.
        If tax_minused = amount2reduce Then
            Return ""
        Else
            Return tax_minused
        End If
    End Function

    ''' <summary>
    ''' Returns the amount before tax. Any "incl" marker is stripped first, and both branches use
    ''' the same formula: 106 with "6%" gives 100, and 105 with "5" gives 100. When the rate is not
    ''' positive, nothing is assigned and the result is 0, not the amount.
    ''' </summary>
    Function tax_before(ByVal amount2reduce As Double, ByVal tax_charged As String) As Double
        Dim tempStr As String = tax_charged.Replace("incl", "")
        Dim trimStr As String = tempStr.Replace("%", "")
        Dim taxas As Double = Val(trimStr)
        If taxas > 0 Then
            If tax_charged.Contains("incl") Then
                If tax_charged.Contains("%") Then
                    tax_before = (Val(amount2reduce) / (1 + (taxas / 100)))
                Else
                    tax_before = (Val(amount2reduce) - Val(taxas))
                End If
            Else
                If tax_charged.Contains("%") Then
                    tax_before = (Val(amount2reduce) / (1 + (taxas / 100)))
                Else
                    tax_before = (Val(amount2reduce) - Val(taxas))
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the amount after exclusive tax: 100 with "6%" gives 106, and 100 with "5" gives 105.
    ''' Without a positive rate, the amount comes back unchanged.
    ''' </summary>
    Function tax_after(ByVal amount2add As Double, ByVal tax_to_charge As String) As Double
        Dim tempStr As String = tax_to_charge.Replace("incl", "")
        Dim trimStr As String = tempStr.Replace("%", "")
        Dim taxas As Double = Val(trimStr)
        If taxas > 0 Then
            If tax_to_charge.Contains("%") Then
                tax_after = (Val(amount2add) * (1 + (taxas / 100)))
            Else
                tax_after = (Val(amount2add) + Val(taxas))
            End If
        Else
            tax_after = (amount2add)
        End If
    End Function

    ''' <summary>
    ''' Applies the admin rounding settings and returns ori unchanged when rounding is off. Up and
    ''' Down use the varRoundUp step only when it is positive; otherwise, and for any other method,
    ''' the value is rounded to the nearest step.
    ''' </summary>
    Function roundup(ByVal ori As Double, Optional nearest As Double = 0.05) As Double
        roundup = 0
        If WELSALIXAdmin3x.varRounding = True Then
            If WELSALIXAdmin3x.varRoundUpMethod = "Up" And WELSALIXAdmin3x.varRoundUp > 0 Then
                ' Rounding to 4 decimals first keeps tiny binary errors from pushing a value onto
                ' the next step. With step 0.05, 10.01 becomes 200.2 steps, so Up gives 201 × 0.05
                ' = 10.05 and Down gives 10.00.
                Dim oriS As Double = Math.Round(ori, 4, MidpointRounding.AwayFromZero)
                roundup = Math.Ceiling(oriS / CDbl(WELSALIXAdmin3x.varRoundUp)) * CDbl(WELSALIXAdmin3x.varRoundUp)
            ElseIf WELSALIXAdmin3x.varRoundUpMethod = "Down" And WELSALIXAdmin3x.varRoundUp > 0 Then
                Dim oriS As Double = Math.Round(ori, 4, MidpointRounding.AwayFromZero)
                roundup = Math.Floor(oriS / CDbl(WELSALIXAdmin3x.varRoundUp)) * CDbl(WELSALIXAdmin3x.varRoundUp)
            Else
                ' A positive step other than 0.05 is used directly; otherwise the nearest argument
                ' (0.05 by default) is used. For example, 10.02 becomes 200.4 and rounds to 10.00,
                ' while 10.025 becomes 200.5 and rounds away from zero to 10.05.
                If CDbl(WELSALIXAdmin3x.varRoundUp) <> Val("0.05") And WELSALIXAdmin3x.varRoundUp > 0 Then
                    Dim oriS As Double = Math.Round(ori / CDbl(WELSALIXAdmin3x.varRoundUp), 8, MidpointRounding.AwayFromZero)
                    roundup = Math.Round(oriS, 0, MidpointRounding.AwayFromZero) * CDbl(WELSALIXAdmin3x.varRoundUp)
                Else
                    Dim oriS As Double = Math.Round(ori / nearest, 8, MidpointRounding.AwayFromZero)
                    roundup = Math.Round(oriS, 0, MidpointRounding.AwayFromZero) * nearest
                End If
            End If

        Else
            roundup = ori
        End If
    End Function

    ''' <summary>
    ''' Rounds with an explicit method and step and ignores the admin settings; there is no
    ''' pre-rounding step here. Any method other than "Up" or "Down", or a step that is not
    ''' positive, falls through to rounding half away from zero.
    ''' </summary>
    Function roundup(ByVal ori As Double, ByVal roundMethod As String, ByVal nearest As Double) As Double
        roundup = 0
        If roundMethod = "Up" And nearest > 0 Then
            roundup = Math.Ceiling(ori / nearest) * nearest
        ElseIf roundMethod = "Down" And nearest > 0 Then
            roundup = Math.Floor(ori / nearest) * nearest
        Else
            roundup = Math.Round(ori / nearest, 0, MidpointRounding.AwayFromZero) * nearest
        End If
    End Function

#End Region

End Module
