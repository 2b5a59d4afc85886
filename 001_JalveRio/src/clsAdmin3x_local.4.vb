' Parses one settings string into the class's many configuration fields and then refreshes the
' printer settings from them. The input is a run of key=value entries joined by the marker ":-S".
' loaddicBMOSetting splits it, trims each key, and dispatches on the key text to store, convert or
' translate the value into one field or setter. Only keys present in the string are touched, so
' fields missing from it keep whatever an earlier load or default left there. The printer getters
' run once after every entry has been applied, and a conversion error in any entry stops the rest
' of the load, getters included; Option Strict Off lets the bare string assignments convert
' implicitly to each target field's declared type.
Option Strict Off
Option Explicit On

Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.SqlServerCe
Imports System.IO.File
Imports System.Security.Cryptography
Imports System.Management
Imports Ionic.Zip
Imports WinSCP

Partial Public Class clsAdmin3x_local

    ''' <summary>
    ''' Entries are applied strictly in the order they appear, so when a key occurs twice the later
    ''' recognised value overwrites the earlier one. The Boolean result carries no outcome: every
    ''' path that finishes reaches Return False, and failures surface only as exceptions. Calling
    ''' this twice with different strings merges them rather than replacing, since
    ''' dicWELSALIXSetting is the only thing cleared first and no field is reset to a default.
    ''' </summary>
    Public Function loaddicBMOSetting(ByVal settingvalue As String) As Boolean
        ' The dictionary is emptied before any parsing, so it ends up empty even if a later entry
        ' throws; nothing in this method adds entries back to it.
        dicWELSALIXSetting.Clear()
        Dim insTrans() As String
        ' Split from Microsoft.VisualBasic treats ":-S" as one three-character delimiter, not as a
        ' set of characters. Example: "sn=A1:-Sreceipt copy=2" yields the entries "sn=A1" and
        ' "receipt copy=2". An empty settingvalue yields a single empty entry whose key matches no
        ' case, so the loop does nothing and only the printer refresh runs. Consecutive or
        ' trailing markers likewise produce empty entries that fall through every case harmlessly.
        insTrans = Split(settingvalue, ":-S")
        Dim str As String

        Dim ary() As String
        For Each str In insTrans
            ' The limit of 2 splits only at the first "=", so values may contain "=" themselves:
            ' "footer=A=B" gives key "footer" and value "A=B". An entry with no "=" gives a
            ' one-element array; if its key matches a case, reading ary(1) raises
            ' IndexOutOfRangeException and ends the load there, while an unmatched key is ignored
            ' without error.
            ary = Split(str, "=", 2)

            ' Keys are trimmed before matching, so " sn " matches "sn", but matching follows the
            ' project's Option Compare setting, which under the default Binary is ordinal and
            ' case-sensitive: "SN" or "Footer" would fall through every case and be ignored
            ' silently. Each case trims its own value, with the footer as the one exception.
            Select Case ary(0).ToString.Trim
                Case "sn"
                    ' Stored as trimmed text with no conversion, so any value, empty included, is
                    ' accepted and this case cannot throw on content.
                    varSN = ary(1).ToString.Trim
                Case "company id"
                    ' The identity keys go through setter methods rather than direct field writes,
                    ' so whatever those setters do runs at this point in the loop, in the order
                    ' the keys appear in the string, and before the printer getters at the end.
                    setCompanyID(ary(1).ToString.Trim)
                Case "admin id"
                    setAdminID(ary(1).ToString.Trim)
                Case "password id"
                    setPasswordID(ary(1).ToString.Trim)
                Case "branch id"
                    setBranchID(ary(1).ToString.Trim)

                    'setting stand alone

                Case "company code"
                    ' Also routed through a setter; an empty value is passed on as an empty string
                    ' rather than being skipped.
                    setCompanyCode(ary(1).ToString.Trim)
                Case "receipt copy"
                    ' CInt accepts numeric text and rounds halves to the nearest even number: "2"
                    ' gives 2, "2.5" gives 2 and "3.5" gives 4. Empty or non-numeric text such as
                    ' "two" throws InvalidCastException, and text beyond the Int32 range throws
                    ' OverflowException; either one aborts the rest of the load.
                    varReceiptCopy = CInt(ary(1).ToString.Trim)
                Case "varReceiptCopyA4"
                    ' Same CInt rules as the receipt copy count above, so an empty value here
                    ' throws rather than defaulting to zero.
                    varReceiptCopyA4 = CInt(ary(1).ToString.Trim)
                Case "dual screen"
                    ' CBool on text accepts "True" and "False" in any letter case, and numeric
                    ' text as well: "0" gives False, while "1" or "-5" gives True. Anything else,
                    ' including an empty value, throws InvalidCastException and stops the load at
                    ' this entry.
                    varDualScreen = CBool(ary(1).ToString.Trim)
                Case "footer"
                    ' Unlike every other value, the footer is not trimmed, so leading and trailing
                    ' spaces survive into varReceiptFooter; only the key is trimmed. A footer
                    ' containing "=" survives intact thanks to the two-part split, but one
                    ' containing ":-S" would be cut at that marker and its remainder parsed as a
                    ' further entry.
                    varReceiptFooter = ary(1).ToString
                Case "show petty cash"
                    ' CBool again, so "true", "TRUE" and "1" all enable it, while an empty value
                    ' throws.
                    varPettyCash = CBool(ary(1).ToString.Trim)
                Case "enable stand display"
                    ' CBool rules apply; the related port, baud and line-width entries below are
                    ' independent and may arrive in any order.
                    varEnableStandDisplay = CBool(ary(1).ToString.Trim)
                Case "stand display comm"
                    ' Port text is stored as given after trimming, with no check that it names a
                    ' real port.
                    varCommPort = ary(1).ToString.Trim
                Case "stand display baud"
                    ' Baud is taken as raw text; with Option Strict Off, if the target field is
                    ' numeric the assignment converts at runtime and non-numeric text would throw
                    ' here.
                    varBaudRate = ary(1).ToString.Trim
                Case "charperline"
                    ' Kept as trimmed text with no range check; the same runtime-conversion rule
                    ' as the baud rate applies to the assignment.
                    varCharPerLine = ary(1).ToString.Trim
                Case "enable stand display2"
                    ' The second stand display mirrors the first: this flag uses CBool and the
                    ' following port, baud and line-width entries are stored the same way as their
                    ' unnumbered counterparts.
                    varEnableStandDisplay2 = CBool(ary(1).ToString.Trim)
                Case "stand display comm2"
                    varCommPort2 = ary(1).ToString.Trim
                Case "stand display baud2"
                    varBaudRate2 = ary(1).ToString.Trim
                Case "charperline2"
                    varCharPerLine2 = ary(1).ToString.Trim
                Case "iSMS username"
                    ' The iSMS credentials are stored after trimming, so a username or password
                    ' that begins or ends with a space cannot be expressed in this format; the
                    ' trimmed form is what gets stored.
                    variSMSusername = ary(1).ToString.Trim
                Case "iSMS password"
                    variSMSpassword = ary(1).ToString.Trim
                Case "printreceipttype"
                    ' Stored as trimmed text; no list of accepted values is checked here.
                    varPrintReceiptType = ary(1).ToString.Trim
                Case "SMS header"
                    ' Trimmed text, stored without any length or character check.
                    varSMSheader = ary(1).ToString.Trim
                Case "varARKey"
                    ' Trimmed text with no conversion, so an empty value stores an empty string.
                    varARKey = ary(1).ToString.Trim
                Case "varAREnable"
                    ' This flag uses an exact comparison instead of CBool: only "True" with that
                    ' exact capitalisation sets it. "true", "1" or "yes" all store False rather
                    ' than throwing, so a bad value here never stops the load, and an absent key
                    ' leaves the previous value in place.
                    If ary(1).ToString.Trim = "True" Then
                        varAREnable = True
                    Else
                        varAREnable = False
                    End If
                Case "Login input type"
                    ' Stored as trimmed text; which input types are meaningful is not checked
                    ' here.
                    varLoginInputType = ary(1).ToString.Trim
                Case "receipt barcode"
                    ' CBool, so an empty value throws, unlike the exact-comparison flags such as
                    ' varAREnable.
                    varEnableReceiptBarcode = CBool(ary(1).ToString.Trim)
                Case "Prefix"
                    ' Trimmed text; a prefix meant to end in a space loses that space.
                    varPrefix = ary(1).ToString.Trim
                Case "reloadPinUsername"
                    ' The reload credentials are stored after trimming in the same way as the iSMS
                    ' ones above.
                    varReloadUN = ary(1).ToString.Trim
                Case "reloadPinPassword"
                    varReloadPW = ary(1).ToString.Trim
                Case "apikey"
                    ' Stored as trimmed text; surrounding whitespace is removed.
                    varAPIKey = ary(1).ToString.Trim
                Case "displayline1"
                    ' Both display lines are trimmed, so padding meant for alignment on a
                    ' fixed-width display is lost.
                    varDisplayLine1 = ary(1).ToString.Trim
                Case "displayline2"
                    varDisplayLine2 = ary(1).ToString.Trim
                Case "printItemSeparately"
                    ' Assigned as raw text even though it reads like a flag; the implicit
                    ' conversion into the field's declared type happens at runtime under Option
                    ' Strict Off.
                    varPrintItemSeparately = ary(1).ToString.Trim
                Case "screenImage"
                    ' Trimmed text, typically a path or name; existence is not checked here.
                    varScreenImage = ary(1).ToString.Trim
                Case "kioskmode"
                    ' Also assigned as raw text with implicit conversion, unlike the CBool flags
                    ' nearby.
                    varKioskMode = ary(1).ToString.Trim
                Case "btnCash"
                    ' The three button entries are stored as trimmed text, each independently.
                    varButtonCash = ary(1).ToString.Trim
                Case "btnOrder"
                    varButtonOrder = ary(1).ToString.Trim
                Case "btnOther"
                    varButtonOther = ary(1).ToString.Trim
                Case "MustTableNo"
                    ' Assigned as raw text; under Option Strict Off a Boolean field would accept
                    ' "True"/"False" but throw on other text.
                    varMustEnterTableNo = ary(1).ToString.Trim
                Case "imageSync"
                    ' Trimmed text stored into varInventoryImg; the key name "imageSync" differs
                    ' from the field name.
                    varInventoryImg = ary(1).ToString.Trim
                Case "interface"
                    ' Stored as trimmed text and not validated against any list.
                    varInterface = ary(1).ToString.Trim
                Case "currency"
                    ' Trimmed text; a currency symbol surrounded by spaces loses them.
                    varCurrency = ary(1).ToString.Trim
                Case "itemCopy"
                    ' CInt rounding applies: "1.5" gives 2 and "0.5" gives 0, while empty text
                    ' throws.
                    varItemCopy = CInt(ary(1).ToString.Trim)
                Case "var2ndItemCopy"
                    ' Same CInt rules as itemCopy; each copy count is parsed independently.
                    var2ndItemCopy = CInt(ary(1).ToString.Trim)
                Case "varCashDrawer"
                    ' Exact comparison with "True"; anything else, empty included, turns the cash
                    ' drawer flag off without throwing.
                    If ary(1).ToString.Trim = "True" Then
                        varCashDrawer = True
                    Else
                        varCashDrawer = False
                    End If
                Case "varAutoOpenCashDrawer"
                    ' Exact comparison again, so "True" must match in case to enable auto-opening;
                    ' this flag is set independently of varCashDrawer above.
                    If ary(1).ToString.Trim = "True" Then
                        varAutoOpenCashDrawer = True
                    Else
                        varAutoOpenCashDrawer = False
                    End If
                Case "varCashDrawerPort"
                    ' Port and baud for the drawer are stored as trimmed text, as for the stand
                    ' displays.
                    varCashDrawerPort = ary(1).ToString.Trim
                Case "varCashDrawerBaud"
                    varCashDrawerBaud = ary(1).ToString.Trim
                Case "varLogoutTimer"
                    ' The value is matched against each logout member's name from Enum.GetName, so
                    ' the expected text is the member name itself, for example "min15". Matching
                    ' is exact and case-sensitive; "MIN15" or an empty value fails every test and
                    ' falls through to logout.manually. Unlike the other enum-backed keys here, an
                    ' unknown value does overwrite the previous setting instead of leaving it.
                    If ary(1).ToString.Trim = System.Enum.GetName(GetType(logout), logout.everytrans) Then
                        varLogoutTimer = logout.everytrans
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(logout), logout.hour1) Then
                        varLogoutTimer = logout.hour1
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(logout), logout.manually) Then
                        varLogoutTimer = logout.manually
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(logout), logout.min15) Then
                        varLogoutTimer = logout.min15
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(logout), logout.min30) Then
                        varLogoutTimer = logout.min30
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(logout), logout.min5) Then
                        varLogoutTimer = logout.min5
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(logout), logout.everypayment) Then
                        varLogoutTimer = logout.everypayment
                    Else
                        varLogoutTimer = logout.manually
                    End If
                    ' resetLogoutTimer runs inside the loop the moment this entry is reached, with
                    ' the value just chosen; it is not deferred to the end, so it sees whatever
                    ' earlier entries have already set and none of the later ones. If the key
                    ' occurs twice, it runs twice.
                    resetLogoutTimer(varLogoutTimer)
                Case "varDtlGroup"
                    ' Only the two dtlGroup member names are recognised; any other text, including
                    ' empty text, leaves varDtlGroup at its previous value instead of falling back
                    ' to a default.
                    If ary(1).ToString.Trim = System.Enum.GetName(GetType(dtlGroup), dtlGroup.group) Then
                        varDtlGroup = dtlGroup.group
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(dtlGroup), dtlGroup.one) Then
                        varDtlGroup = dtlGroup.one
                    End If
                Case "varPrintOrder"
                    ' CBool rules: "False" or "0" disables, empty text throws.
                    varPrintOrder = CBool(ary(1).ToString.Trim)
                Case "varDigitalClockF"
                    ' Stored as trimmed text with no format check.
                    varDigitalClockF = ary(1).ToString.Trim
                Case "varMagnetic_header2skip"
                    ' The magnetic header and footer skip values, the splitter and the per-field
                    ' skip values that follow are all stored as trimmed text, so a splitter that
                    ' is only a space or tab becomes an empty string.
                    varMagnetic_header2skip = ary(1).ToString.Trim
                Case "varMagnetic_footer2skip"
                    varMagnetic_footer2skip = ary(1).ToString.Trim
                Case "varMagnetic_spliter"
                    varMagnetic_spliter = ary(1).ToString.Trim
                Case "varMagnetic_H2skip_uname"
                    ' The per-field header skip values for username, password, name and member
                    ' number are independent entries and may arrive in any order.
                    varMagnetic_H2skip_uname = ary(1).ToString.Trim
                Case "varMagnetic_H2skip_pass"
                    varMagnetic_H2skip_pass = ary(1).ToString.Trim
                Case "varMagnetic_H2skip_name"
                    varMagnetic_H2skip_name = ary(1).ToString.Trim
                Case "varMagnetic_H2skip_memno"
                    varMagnetic_H2skip_memno = ary(1).ToString.Trim
                Case "varMagnetic_F2skip_uname"
                    ' The footer skip values mirror the header ones and are likewise stored as
                    ' trimmed text.
                    varMagnetic_F2skip_uname = ary(1).ToString.Trim
                Case "varMagnetic_F2skip_pass"
                    varMagnetic_F2skip_pass = ary(1).ToString.Trim
                Case "varMagnetic_F2skip_name"
                    varMagnetic_F2skip_name = ary(1).ToString.Trim
                Case "varMagnetic_F2skip_memno"
                    varMagnetic_F2skip_memno = ary(1).ToString.Trim
                Case "varMagnetic_usernamecol"
                    ' usernamecol, namecol and memnocol go through CInt and throw on empty or
                    ' non-numeric text.
                    varMagnetic_usernamecol = CInt(ary(1).ToString.Trim)
                Case "varMagnetic_passwordcol"
                    ' passwordcol uses Val instead, which never throws: Val reads leading numeric
                    ' characters, skipping spaces, and returns 0 when there are none, so "3" gives
                    ' 3, "3x" gives 3 and "" gives 0.
                    varMagnetic_passwordcol = Val(ary(1).ToString.Trim)
                Case "varMagnetic_namecol"
                    varMagnetic_namecol = CInt(ary(1).ToString.Trim)
                Case "varMagnetic_memnocol"
                    varMagnetic_memnocol = CInt(ary(1).ToString.Trim)
                Case "varMagnetic_testStr"
                    ' Val then CStr normalises the text to a number's string form rather than
                    ' keeping it: "007" becomes "7", "12abc" becomes "12" and non-numeric text
                    ' becomes "0".
                    varMagnetic_testStr = CStr(Val(ary(1).ToString.Trim))
                Case "varMagnetic_memSwipeUse"
                    If ary(1).ToString.Trim = "True" Then
                        ' Exact comparison with "True"; any other text turns the flag off without
                        ' raising an error.
                        varMagnetic_memSwipeUse = True
                    Else
                        varMagnetic_memSwipeUse = False
                    End If
                Case "varMagnetic_loginUse"
                    ' The login method flags for magnetic, fingerprint and username all use the
                    ' same exact comparison, and each is set independently; nothing here requires
                    ' at least one of them to be True.
                    If ary(1).ToString.Trim = "True" Then
                        varMagnetic_loginUse = True
                    Else
                        varMagnetic_loginUse = False
                    End If
                Case "varFingerPrint_loginUse"
                    If ary(1).ToString.Trim = "True" Then
                        varFingerPrint_loginUse = True
                    Else
                        varFingerPrint_loginUse = False
                    End If
                Case "varUserName_loginUse"
                    If ary(1).ToString.Trim = "True" Then
                        varUserName_loginUse = True
                    Else
                        varUserName_loginUse = False
                    End If
                Case "varAutoBackup"
                    ' Exact comparison, so "true" in lower case disables auto backup rather than
                    ' enabling it.
                    If ary(1).ToString.Trim = "True" Then
                        varAutoBackup = True
                    Else
                        varAutoBackup = False
                    End If
                Case "varReceiptHeaderCustom"
                    ' The custom header and custom image flags are separate entries, each resolved
                    ' by exact comparison.
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptHeaderCustom = True
                    Else
                        varReceiptHeaderCustom = False
                    End If
                Case "varReceiptImageCustom"
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptImageCustom = True
                    Else
                        varReceiptImageCustom = False
                    End If
                Case "varReceiptHeader1"
                    ' The four numbered headers are stored as trimmed text, so a header line of
                    ' only spaces becomes empty.
                    varReceiptHeader1 = ary(1).ToString.Trim
                Case "varReceiptHeader2"
                    varReceiptHeader2 = ary(1).ToString.Trim
                Case "varReceiptHeader3"
                    varReceiptHeader3 = ary(1).ToString.Trim
                Case "varReceiptHeader4"
                    varReceiptHeader4 = ary(1).ToString.Trim
                Case "varReceiptHeaderImage"
                    ' Trimmed text, typically a file path or name; it is not checked for existence
                    ' here.
                    varReceiptHeaderImage = ary(1).ToString.Trim
                Case "varFooterTotal"
                    ' The footer flags from here through varFooterChange all use the exact "True"
                    ' comparison, so each resolves to True or False without throwing; a misspelled
                    ' or lower-case value silently turns that flag off.
                    If ary(1).ToString.Trim = "True" Then
                        varFooterTotal = True
                    Else
                        varFooterTotal = False
                    End If

                Case "varFooterDisc"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterDisc = True
                    Else
                        varFooterDisc = False
                    End If

                Case "varFooterGrand"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterGrand = True
                    Else
                        varFooterGrand = False
                    End If

                Case "varFooterExtraDisc"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterExtraDisc = True
                    Else
                        varFooterExtraDisc = False
                    End If

                Case "varFooterRoundUp"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterRoundUp = True
                    Else
                        varFooterRoundUp = False
                    End If

                Case "varFooterNett"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterNett = True
                    Else
                        varFooterNett = False
                    End If

                Case "varFooterTax"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterTax = True
                    Else
                        varFooterTax = False
                    End If

                Case "varFooterTaxDesc"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterTaxDesc = True
                    Else
                        varFooterTaxDesc = False
                    End If

                Case "varFooterSrvc"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterSrvc = True
                    Else
                        varFooterSrvc = False
                    End If

                Case "varFooterTendered"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterTendered = True
                    Else
                        varFooterTendered = False
                    End If

                Case "varFooterChange"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterChange = True
                    Else
                        varFooterChange = False
                    End If

                Case "varDtlUnit"
                    ' Same exact comparison as the footer flags.
                    If ary(1).ToString.Trim = "True" Then
                        varDtlUnit = True
                    Else
                        varDtlUnit = False
                    End If

                Case "varButtonImage"
                    ' Exact comparison; any text other than "True" clears the flag.
                    If ary(1).ToString.Trim = "True" Then
                        varButtonImage = True
                    Else
                        varButtonImage = False
                    End If

                Case "varTaxOnline"
                    ' The tax entries are independent: this flag, the type text, the amount and
                    ' the enable flag are each applied as they appear.
                    If ary(1).ToString.Trim = "True" Then
                        varTaxOnline = True
                    Else
                        varTaxOnline = False
                    End If

                Case "varTaxType"
                    ' Tax type is stored as trimmed text without validation.
                    varTaxType = ary(1).ToString.Trim

                Case "varTaxAmount"
                    ' Val makes the amount tolerant of bad input: "6" gives 6 and "6.5" gives 6.5
                    ' whatever the current culture, "6,5" gives 6 because Val stops at the comma,
                    ' and empty text gives 0.
                    varTaxAmount = Val(ary(1).ToString.Trim)

                Case "varTaxEnabled"
                    ' Exact comparison, so an unrecognised value disables tax instead of throwing.
                    If ary(1).ToString.Trim = "True" Then
                        varTaxEnabled = True
                    Else
                        varTaxEnabled = False
                    End If

                Case "varSrvcOnline"
                    ' The service charge entries mirror the tax ones: exact-comparison flags,
                    ' trimmed type text and a Val amount.
                    If ary(1).ToString.Trim = "True" Then
                        varSrvcOnline = True
                    Else
                        varSrvcOnline = False
                    End If

                Case "varSrvcType"
                    varSrvcType = ary(1).ToString.Trim

                Case "varSrvcAmount"
                    ' Val rules as for the tax amount: "10%" style input with trailing text keeps
                    ' only the leading number, and empty text gives 0.
                    varSrvcAmount = Val(ary(1).ToString.Trim)

                Case "varRoundUp"
                    ' Val again, so a missing or non-numeric rounding value becomes 0 rather than
                    ' stopping the load.
                    varRoundUp = Val(ary(1).ToString.Trim)

                Case "varSrvcEnabled"
                    ' Exact comparison, independent of varSrvcOnline above.
                    If ary(1).ToString.Trim = "True" Then
                        varSrvcEnabled = True
                    Else
                        varSrvcEnabled = False
                    End If

                Case "varPrinterFontSize"
                    ' Val, so an empty font size becomes 0 rather than throwing.
                    varPrinterFontSize = Val(ary(1).ToString.Trim)


                    'for print setting at POS
                Case "varHeaderCompanyName"
                    ' The header flags from here through varHeaderPax all use the exact "True"
                    ' comparison and cannot throw on their values.
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderCompanyName = True
                    Else
                        varHeaderCompanyName = False
                    End If

                Case "varHeaderAddress"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderAddress = True
                    Else
                        varHeaderAddress = False
                    End If

                Case "varHeaderCity"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderCity = True
                    Else
                        varHeaderCity = False
                    End If

                Case "varHeaderState"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderState = True
                    Else
                        varHeaderState = False
                    End If

                Case "varHeaderPostcode"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderPostcode = True
                    Else
                        varHeaderPostcode = False
                    End If

                Case "varHeaderCountry"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderCountry = True
                    Else
                        varHeaderCountry = False
                    End If

                Case "varHeaderTel"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderTel = True
                    Else
                        varHeaderTel = False
                    End If

                Case "varHeaderFax"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderFax = True
                    Else
                        varHeaderFax = False
                    End If

                Case "varHeaderEmail"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderEmail = True
                    Else
                        varHeaderEmail = False
                    End If

                Case "varHeaderPax"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderPax = True
                    Else
                        varHeaderPax = False
                    End If

                Case "varHeaderAlignment"
                    ' Alignment is stored as trimmed text; no list of accepted words is enforced
                    ' here.
                    varHeaderAlignment = ary(1).ToString.Trim

                Case "varCategorizeItem"
                    ' Exact comparison, so only "True" turns categorising on.
                    If ary(1).ToString.Trim = "True" Then
                        varCategorizeItem = True
                    Else
                        varCategorizeItem = False
                    End If

                Case "varPrintPaymentHist"
                    ' Exact comparison; the receipt contact flags that follow work the same way,
                    ' each independently.
                    If ary(1).ToString.Trim = "True" Then
                        varPrintPaymentHist = True
                    Else
                        varPrintPaymentHist = False
                    End If

                Case "varReceiptContactName"
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptContactName = True
                    Else
                        varReceiptContactName = False
                    End If

                Case "varReceiptContactPhoneNo"
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptContactPhoneNo = True
                    Else
                        varReceiptContactPhoneNo = False
                    End If

                Case "varReceiptContactEmail"
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptContactEmail = True
                    Else
                        varReceiptContactEmail = False
                    End If

                Case "varReceiptContactAddress"
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptContactAddress = True
                    Else
                        varReceiptContactAddress = False
                    End If

                Case "varReceiptContactMemberCategory"
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptContactMemberCategory = True
                    Else
                        varReceiptContactMemberCategory = False
                    End If

                Case "varReceiptContactMemberNumber"
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptContactMemberNumber = True
                    Else
                        varReceiptContactMemberNumber = False
                    End If

                Case "varReceiptDtlPriceBeforeDisc"
                    ' The before-discount and after-discount price flags are separate entries;
                    ' nothing here stops both, or neither, being True.
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptDtlPriceBeforeDisc = True
                    Else
                        varReceiptDtlPriceBeforeDisc = False
                    End If

                Case "varReceiptDtlPriceAfterDisc"
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptDtlPriceAfterDisc = True
                    Else
                        varReceiptDtlPriceAfterDisc = False
                    End If

                Case "varDiscBtn5"
                    ' The discount button values use Val, so "10abc" gives 10 and empty text gives
                    ' 0; none of them throws.
                    varDiscBtn5 = Val(ary(1).ToString.Trim)

                Case "varDiscBtn10"
                    varDiscBtn10 = Val(ary(1).ToString.Trim)

                Case "varDiscBtn20"
                    varDiscBtn20 = Val(ary(1).ToString.Trim)

                Case "varDiscBtn25"
                    varDiscBtn25 = Val(ary(1).ToString.Trim)

                Case "varDiscBtn50"
                    varDiscBtn50 = Val(ary(1).ToString.Trim)

                Case "varDollarBtn1"
                    ' The dollar button values follow the same Val rules; "1.50" gives 1.5, read
                    ' with a period decimal separator regardless of culture.
                    varDollarBtn1 = Val(ary(1).ToString.Trim)

                Case "varDollarBtn5"
                    varDollarBtn5 = Val(ary(1).ToString.Trim)

                Case "varDollarBtn10"
                    varDollarBtn10 = Val(ary(1).ToString.Trim)

                Case "varDollarBtn20"
                    varDollarBtn20 = Val(ary(1).ToString.Trim)

                Case "varDollarBtn50"
                    varDollarBtn50 = Val(ary(1).ToString.Trim)

                Case "varWELSALIXModule"
                    ' Only the names of these fourteen welsalixModule members are recognised. Any other
                    ' text, including empty text, leaves varWELSALIXModule unchanged.
                    If ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.POS) Then
                        varWELSALIXModule = welsalixModule.POS
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.HRM) Then
                        varWELSALIXModule = welsalixModule.HRM
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.INV) Then
                        varWELSALIXModule = welsalixModule.INV
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.ISK) Then
                        varWELSALIXModule = welsalixModule.ISK
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.CLK) Then
                        varWELSALIXModule = welsalixModule.CLK
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.QUE_MNG) Then
                        varWELSALIXModule = welsalixModule.QUE_MNG
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.QUE_DIS) Then
                        varWELSALIXModule = welsalixModule.QUE_DIS
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.CTI) Then
                        varWELSALIXModule = welsalixModule.CTI
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.ACC) Then
                        varWELSALIXModule = welsalixModule.ACC
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.BAR) Then
                        varWELSALIXModule = welsalixModule.BAR
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.KIT) Then
                        varWELSALIXModule = welsalixModule.KIT
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.WORKSHOP) Then
                        varWELSALIXModule = welsalixModule.WORKSHOP
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.CRM) Then
                        varWELSALIXModule = welsalixModule.CRM
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(welsalixModule), welsalixModule.CRONJOB) Then
                        varWELSALIXModule = welsalixModule.CRONJOB
                    End If

                Case "varReceipt80mm"
                    If ary(1).ToString.Trim = "True" Then
                        ' Exact comparison; the 80mm and A4 receipt flags are independent and may
                        ' both end up True or both False.
                        varReceipt80mm = True
                    Else
                        varReceipt80mm = False
                    End If

                Case "varReceiptA4"
                    If ary(1).ToString.Trim = "True" Then
                        varReceiptA4 = True
                    Else
                        varReceiptA4 = False
                    End If
                Case "varWeightEnable"
                    ' Exact comparison; the scale's port and line settings below are stored
                    ' whether or not this flag is True.
                    If ary(1).ToString.Trim = "True" Then
                        varWeightEnable = True
                    Else
                        varWeightEnable = False
                    End If


                Case "varWeightPort"
                    ' Port text is stored trimmed and unchecked.
                    varWeightPort = ary(1).ToString.Trim

                Case "varWeightBaud"
                    ' Val, so the baud, data bits and stop bits below all become 0 on empty or
                    ' non-numeric text rather than throwing.
                    varWeightBaud = Val(ary(1).ToString.Trim)

                Case "varWeightDataBits"
                    varWeightDataBits = Val(ary(1).ToString.Trim)


                Case "varWeightStopBits"
                    ' Val returns a Double, so "1.5" reads as 1.5; how that is held depends on the
                    ' field's declared type.
                    varWeightStopBits = Val(ary(1).ToString.Trim)
                Case "varWeightParity"
                    ' Parity, flow control and header skip are stored as trimmed text with no
                    ' check against accepted names.
                    varWeightParity = ary(1).ToString.Trim

                Case "varWeightFlowControl"
                    varWeightFlowControl = ary(1).ToString.Trim

                Case "varWeightHskip"
                    varWeightHskip = ary(1).ToString.Trim

                Case "varDefLoc"
                    ' The default location name and its UUID are separate entries; nothing here
                    ' checks that they agree.
                    varDefLoc = ary(1).ToString.Trim

                Case "varDefLocUUID"
                    varDefLocUUID = ary(1).ToString.Trim

                Case "varAlertPriceLessThanCost"
                    ' CBool, so empty text throws here even though nearby flags use exact
                    ' comparison.
                    varAlertPriceLessThanCost = CBool(ary(1).ToString.Trim)
                Case "varDtlMfgCode"
                    ' CBool rules: "0" disables, "1" enables, empty throws.
                    varDtlMfgCode = CBool(ary(1).ToString.Trim)
                Case "varSrvcBy"
                    ' Exact comparison, so a bad value turns the flag off quietly.
                    If ary(1).ToString.Trim = "True" Then
                        varSrvcBy = True
                    Else
                        varSrvcBy = False
                    End If

                Case "varShowTransForm"
                    ' The transaction form, print-after-split, table number and attendance flags
                    ' all use the exact "True" comparison.
                    If ary(1).ToString.Trim = "True" Then
                        varShowTransForm = True
                    Else
                        varShowTransForm = False
                    End If
                Case "varPrintAfterSplit"
                    If ary(1).ToString.Trim = "True" Then
                        varPrintAfterSplit = True
                    Else
                        varPrintAfterSplit = False
                    End If

                Case "varHeaderTableNo"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderTableNo = True
                    Else
                        varHeaderTableNo = False
                    End If

                Case "varAttendanceCapture"
                    If ary(1).ToString.Trim = "True" Then
                        varAttendanceCapture = True
                    Else
                        varAttendanceCapture = False
                    End If

                Case "varCheckInFromPOS"
                    ' Assigned as raw text rather than parsed; implicit conversion to the field's
                    ' declared type happens at runtime.
                    varCheckInFromPOS = ary(1).ToString.Trim

                Case "varCutItemCategory"
                    ' Exact comparison; varCutItemCategoryNoMerge further down is a separate entry
                    ' and is read with CBool.
                    If ary(1).ToString.Trim = "True" Then
                        varCutItemCategory = True
                    Else
                        varCutItemCategory = False
                    End If

                Case "varItemFontSize"
                    ' Val, so an empty item font size becomes 0.
                    varItemFontSize = Val(ary(1).ToString.Trim)

                Case "varDtlInvRemark"
                    ' Exact comparison, independent of the other detail flags.
                    If ary(1).ToString.Trim = "True" Then
                        varDtlInvRemark = True
                    Else
                        varDtlInvRemark = False
                    End If

                Case "var2ndScreenRes"
                    ' Val keeps only the leading number, so "1920x1080" gives 1920.
                    var2ndScreenRes = Val(ary(1).ToString.Trim)
                Case "var2ndMaxWindow"
                    ' The second-screen window flag and the alert and footer placement flags below
                    ' use the exact "True" comparison.
                    If ary(1).ToString.Trim = "True" Then
                        var2ndMaxWindow = True
                    Else
                        var2ndMaxWindow = False
                    End If
                Case "varAutoAlertPopLogin"
                    If ary(1).ToString.Trim = "True" Then
                        varAutoAlertPopLogin = True
                    Else
                        varAutoAlertPopLogin = False
                    End If
                Case "varFooterAtPrintItem"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterAtPrintItem = True
                    Else
                        varFooterAtPrintItem = False
                    End If
                Case "varFooterAtPrintInvoice"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterAtPrintInvoice = True
                    Else
                        varFooterAtPrintInvoice = False
                    End If
                Case "varFooterAtOrderReceipt"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterAtOrderReceipt = True
                    Else
                        varFooterAtOrderReceipt = False
                    End If
                Case "varFooterAtReceipt"
                    If ary(1).ToString.Trim = "True" Then
                        varFooterAtReceipt = True
                    Else
                        varFooterAtReceipt = False
                    End If
                Case "varFooterAlignment"
                    ' Trimmed alignment text, not validated.
                    varFooterAlignment = ary(1).ToString.Trim
                ' Camera entries come in pairs of a camera value and a numeric tag; the camera
                ' values are stored as trimmed text.
                Case "varCam1"
                    varCam1 = ary(1).ToString.Trim
                Case "varCam1tag"
                    ' Tags for cameras 1-3 and 5-8 use Val and become 0 on empty or non-numeric
                    ' text.
                    varCam1tag = Val(ary(1).ToString.Trim)
                Case "varCam2"
                    varCam2 = ary(1).ToString.Trim
                Case "varCam2tag"
                    varCam2tag = Val(ary(1).ToString.Trim)
                Case "varCam3"
                    varCam3 = ary(1).ToString.Trim
                Case "varCam3tag"
                    varCam3tag = Val(ary(1).ToString.Trim)
                Case "varCam4"
                    varCam4 = ary(1).ToString.Trim
                Case "varCam4tag"
                    ' Camera 4's tag alone uses CInt, so here empty text throws and "2.5" rounds
                    ' to 2, whereas the other tags would give 0 and 2.5.
                    varCam4tag = CInt(ary(1).ToString.Trim)
                Case "varCam5"
                    varCam5 = ary(1).ToString.Trim
                Case "varCam5tag"
                    varCam5tag = Val(ary(1).ToString.Trim)
                Case "varCam6"
                    varCam6 = ary(1).ToString.Trim
                Case "varCam6tag"
                    varCam6tag = Val(ary(1).ToString.Trim)
                Case "varCam7"
                    varCam7 = ary(1).ToString.Trim
                Case "varCam7tag"
                    varCam7tag = Val(ary(1).ToString.Trim)
                Case "varCam8"
                    varCam8 = ary(1).ToString.Trim
                Case "varCam8tag"
                    varCam8tag = Val(ary(1).ToString.Trim)
                Case "varAutoOnCamera"
                    ' Exact comparison, so only "True" switches the camera on automatically.
                    If ary(1).ToString.Trim = "True" Then
                        varAutoOnCamera = True
                    Else
                        varAutoOnCamera = False
                    End If
                Case "varCamUploadFreq"
                    ' Upload frequency and surveillance days are kept as raw text and converted
                    ' implicitly on assignment.
                    varCamUploadFreq = ary(1).ToString.Trim
                Case "varSurveillanceDays"
                    varSurveillanceDays = ary(1).ToString.Trim
                Case "varItemNameControl"
                    varItemNameControl = ary(1).ToString.Trim
                Case "varSMTPSSL"
                    ' CBool, so the SSL flag throws on empty text while the SMTP host, port,
                    ' username and password that follow are stored as trimmed text.
                    varSMTPSSL = CBool(ary(1).ToString.Trim)
                Case "varSMTPHost"
                    varSMTPHost = ary(1).ToString.Trim
                Case "varSMTPPort"
                    varSMTPPort = ary(1).ToString.Trim
                Case "varSMTPUsername"
                    varSMTPUsername = ary(1).ToString.Trim
                Case "varSMTPPassword"
                    ' The password is trimmed like the others, so surrounding spaces cannot be
                    ' part of it.
                    varSMTPPassword = ary(1).ToString.Trim
                Case "varEmailDay"
                    ' The scheduled email day, hour, minute and AM/PM parts are separate text
                    ' entries; nothing here checks they form a valid time.
                    varEmailDay = ary(1).ToString.Trim
                Case "varEmailHour"
                    varEmailHour = ary(1).ToString.Trim
                Case "varEmailMinute"
                    varEmailMinute = ary(1).ToString.Trim
                Case "varEmailAMPM"
                    varEmailAMPM = ary(1).ToString.Trim
                Case "varEmailReport"
                    varEmailReport = ary(1).ToString.Trim
                Case "varEmailReportSendTo"
                    ' The recipient list is stored as one trimmed string; splitting into addresses
                    ' is not done here.
                    varEmailReportSendTo = ary(1).ToString.Trim
                Case "varPartialRedemption"
                    ' CBool rules apply.
                    varPartialRedemption = CBool(ary(1).ToString.Trim)
                Case "varCategoryToReceiptPrinter"
                    ' The category-to-printer entries here and further down are stored as trimmed
                    ' text before the printer getters at the end run.
                    varCategoryToReceiptPrinter = ary(1).ToString.Trim
                Case "varCategoryToReceiptPrinterA4"
                    varCategoryToReceiptPrinterA4 = ary(1).ToString.Trim
                Case "varCategoryToItemPrinter"
                    varCategoryToItemPrinter = ary(1).ToString.Trim
                Case "varCategoryTo2ndItemPrinter"
                    varCategoryTo2ndItemPrinter = ary(1).ToString.Trim
                Case "varCategoryToBarcodePrinter"
                    varCategoryToBarcodePrinter = ary(1).ToString.Trim
                Case "varCategoryToReportPrinter"
                    varCategoryToReportPrinter = ary(1).ToString.Trim
                Case "varStatFontSize"
                    ' CInt, so a fractional font size rounds half to even and empty text throws.
                    varStatFontSize = CInt(ary(1).ToString.Trim)
                Case "varLayoutTheme"
                    ' Theme and preferred name are stored as trimmed text.
                    varLayoutTheme = ary(1).ToString.Trim
                Case "varThemePreferredName"
                    varThemePreferredName = ary(1).ToString.Trim
                Case "varRoundFontSize"
                    ' The round and change font sizes both go through CInt with its rounding and
                    ' exceptions.
                    varRoundFontSize = CInt(ary(1).ToString.Trim)
                Case "varChangeFontSize"
                    varChangeFontSize = CInt(ary(1).ToString.Trim)
                Case "varStreamSurveillance"
                    ' The surveillance stream, recent print and redeem expiry flags use CBool.
                    varStreamSurveillance = CBool(ary(1).ToString.Trim)
                Case "varPrintRecent"
                    varPrintRecent = CBool(ary(1).ToString.Trim)
                Case "varSetRedeemExpiry"
                    varSetRedeemExpiry = CBool(ary(1).ToString.Trim)
                Case "varPointResetFre"
                    ' The point reset frequency, age, week, day and month are stored as separate
                    ' text values with no cross-check.
                    varPointResetFre = ary(1).ToString.Trim
                Case "varPointResetAge"
                    varPointResetAge = ary(1).ToString.Trim
                Case "varPointResetWeek"
                    varPointResetWeek = ary(1).ToString.Trim
                Case "varPointResetDay"
                    varPointResetDay = ary(1).ToString.Trim
                Case "varPointResetMonth"
                    varPointResetMonth = ary(1).ToString.Trim
                Case "varPosAttach"
                    ' CBool rules apply.
                    varPosAttach = CBool(ary(1).ToString.Trim)
                Case "varBarcodeFormat"
                    ' Stored as trimmed text; the format name is not validated here.
                    varBarcodeFormat = ary(1).ToString.Trim
                Case "varEmailCc"
                    ' Cc and Bcc are each kept as one trimmed string.
                    varEmailCc = ary(1).ToString.Trim
                Case "varEmailBcc"
                    varEmailBcc = ary(1).ToString.Trim
                Case "varItemBarcode"
                    varItemBarcode = CBool(ary(1).ToString.Trim)
                Case "varCategoryPrintCopy"
                    ' CInt, so an empty copy count throws rather than defaulting.
                    varCategoryPrintCopy = CInt(ary(1).ToString.Trim)
                Case "varCounterNumber"
                    ' Trimmed text, not converted to a number.
                    varCounterNumber = ary(1).ToString.Trim
                Case "varUpdateFre"
                    ' CInt rules apply; a negative value is accepted as is.
                    varUpdateFre = CInt(ary(1).ToString.Trim)
                Case "varNettFontSize"
                    varNettFontSize = CInt(ary(1).ToString.Trim)
                Case "varTenderedFontSize"
                    varTenderedFontSize = CInt(ary(1).ToString.Trim)
                Case "varAttachPaid"
                    varAttachPaid = CBool(ary(1).ToString.Trim)
                Case "varForceDayStart"
                    varForceDayStart = CBool(ary(1).ToString.Trim)
                Case "varDayStartHour"
                    ' Hour and minute go through CInt, while AM/PM is text; "12" and "0" are both
                    ' accepted since no range is checked.
                    varDayStartHour = CInt(ary(1).ToString.Trim)
                Case "varDayStartMin"
                    varDayStartMin = CInt(ary(1).ToString.Trim)
                Case "varDayStartAMPM"
                    varDayStartAMPM = ary(1).ToString.Trim
                Case "varDayStartDuration"
                    ' CInt with no range check, so zero or negative durations pass through.
                    varDayStartDuration = CInt(ary(1).ToString.Trim)
                Case "varAutoDiscountMember"
                    ' Member and non-member auto discount flags use CBool, while the minimum,
                    ' range, type and value below are kept as text.
                    varAutoDiscountMember = CBool(ary(1).ToString.Trim)
                Case "varAutoDiscountNonMember"
                    varAutoDiscountNonMember = CBool(ary(1).ToString.Trim)
                Case "varAutoDiscountMin"
                    varAutoDiscountMin = ary(1).ToString.Trim
                Case "varAutoDiscountRange"
                    varAutoDiscountRange = ary(1).ToString.Trim
                Case "varAutoDiscountIncludeCurrent"
                    varAutoDiscountIncludeCurrent = CBool(ary(1).ToString.Trim)
                Case "varAutoDiscountType"
                    varAutoDiscountType = ary(1).ToString.Trim
                Case "varAutoDiscountValue"
                    varAutoDiscountValue = ary(1).ToString.Trim
                Case "varStartOfWeek"
                    ' Stored as trimmed text, not converted to a weekday value.
                    varStartOfWeek = ary(1).ToString.Trim
                Case "varMinimumQtyCond"
                    ' CBool rules apply.
                    varMinimumQtyCond = CBool(ary(1).ToString.Trim)
                Case "varReceiptNoSize"
                    ' CInt, so a non-numeric size stops the load.
                    varReceiptNoSize = CInt(ary(1).ToString.Trim)
                Case "varEmailWeek"
                    ' Weekly and date email settings are trimmed text.
                    varEmailWeek = ary(1).ToString.Trim
                Case "varEmailDate"
                    varEmailDate = ary(1).ToString.Trim
                Case "varHeaderInsertBy"
                    ' The header, percent and drawer flags here use CBool and throw on empty text.
                    varHeaderInsertBy = CBool(ary(1).ToString.Trim)
                Case "varXpressWaiterPort"
                    varXpressWaiterPort = ary(1).ToString.Trim
                Case "varDiscountInPercent"
                    varDiscountInPercent = CBool(ary(1).ToString.Trim)
                Case "varAutoOpenDrawerOrder"
                    varAutoOpenDrawerOrder = CBool(ary(1).ToString.Trim)
                Case "varHeaderRedeemPoint"
                    varHeaderRedeemPoint = CBool(ary(1).ToString.Trim)
                Case "varPrintItemSeparatelyOrder"
                    varPrintItemSeparatelyOrder = CBool(ary(1).ToString.Trim)

                Case "varCustomerLocker"
                    varCustomerLocker = CBool(ary(1).ToString.Trim)
                Case "varReportNoSubCat"
                    varReportNoSubCat = CBool(ary(1).ToString.Trim)
                Case "varKeyBindings"
                    ' The key binding strings are stored whole; their inner format is not parsed
                    ' here.
                    varKeyBindings = ary(1).ToString.Trim
                Case "varItemKeyBindings"
                    varItemKeyBindings = ary(1).ToString.Trim
                Case "varSeparateEachItem"
                    ' CBool rules apply.
                    varSeparateEachItem = CBool(ary(1).ToString.Trim)
                Case "varStandDisplay1Display"
                    ' The value is already a string, so CStr leaves it as the trimmed text.
                    varStandDisplay1Display = CStr(ary(1).ToString.Trim)
                Case "varStandDisplay2Display"
                    varStandDisplay2Display = CStr(ary(1).ToString.Trim)
                Case "varPrintItemsNm"
                    varPrintItemsNm = CBool(ary(1).ToString.Trim)
                Case "varCategoryTo3rdItemPrinter"
                    ' The third to sixth item printer category lists are stored as text, matching
                    ' the first two.
                    varCategoryTo3rdItemPrinter = CStr(ary(1).ToString.Trim)
                Case "varCategoryTo4thItemPrinter"
                    varCategoryTo4thItemPrinter = CStr(ary(1).ToString.Trim)
                Case "varCategoryTo5thItemPrinter"
                    varCategoryTo5thItemPrinter = CStr(ary(1).ToString.Trim)
                Case "varCategoryTo6thItemPrinter"
                    varCategoryTo6thItemPrinter = CStr(ary(1).ToString.Trim)
                Case "var3rdItemCopy"
                    ' The copy counts for printers three to six use CInt, like itemCopy and
                    ' var2ndItemCopy.
                    var3rdItemCopy = CInt(ary(1).ToString.Trim)
                Case "var4thItemCopy"
                    var4thItemCopy = CInt(ary(1).ToString.Trim)
                Case "var5thItemCopy"
                    var5thItemCopy = CInt(ary(1).ToString.Trim)
                Case "var6thItemCopy"
                    var6thItemCopy = CInt(ary(1).ToString.Trim)
                Case "varSystemDatabaseType"
                    ' The database type, server address, port, user and password that follow are
                    ' stored as trimmed text with no check that they agree.
                    varSystemDatabaseType = CStr(ary(1).ToString.Trim)
                Case "varServerIP"
                    varServerIP = CStr(ary(1).ToString.Trim)
                Case "varLoadInvAuto"
                    ' The inventory and queue flags use CBool.
                    varLoadInvAuto = CBool(ary(1).ToString.Trim)
                Case "varDisplayQNo"
                    varDisplayQNo = CBool(ary(1).ToString.Trim)
                Case "varResetQNo"
                    varResetQNo = CBool(ary(1).ToString.Trim)
                Case "varStartQNoFrom"
                    ' Kept as text, so a starting queue number with leading zeros such as "001"
                    ' keeps them.
                    varStartQNoFrom = CStr(ary(1).ToString.Trim)
                Case "varEnableQMng"
                    varEnableQMng = CBool(ary(1).ToString.Trim)
                Case "varServerPort"
                    varServerPort = CStr(ary(1).ToString.Trim)
                Case "varServerUser"
                    varServerUser = CStr(ary(1).ToString.Trim)
                Case "varServerPwd"
                    varServerPwd = CStr(ary(1).ToString.Trim)
                Case "varPOSinterface"
                    ' Trimmed text.
                    varPOSinterface = CStr(ary(1).ToString.Trim)
                Case "varDtlHideSetDetails"
                    ' CBool rules apply to both flags.
                    varDtlHideSetDetails = CBool(ary(1).ToString.Trim)
                Case "varRejectPriceLessThanCost"
                    varRejectPriceLessThanCost = CBool(ary(1).ToString.Trim)
                Case "varSetKeyBindings"
                    ' Stored whole as trimmed text.
                    varSetKeyBindings = ary(1).ToString.Trim
                Case "varCTImysqlIP"
                    ' The CTI MySQL address, username, password and port are separate text values;
                    ' the port is not converted.
                    varCTImysqlIP = ary(1).ToString.Trim
                Case "varCTImysqlUserName"
                    varCTImysqlUserName = ary(1).ToString.Trim
                Case "varCTImysqlPassword"
                    varCTImysqlPassword = ary(1).ToString.Trim
                Case "varCTImysqlPort"
                    varCTImysqlPort = ary(1).ToString.Trim
                Case "varGSTNo"
                    ' Stored as trimmed text.
                    varGSTNo = ary(1).ToString.Trim
                Case "varHeaderGSTNo"
                    ' CBool, so an empty value throws.
                    varHeaderGSTNo = CBool(ary(1).ToString.Trim)
                Case "varTaxLabel"
                    ' The tax label and the three titles are trimmed text.
                    varTaxLabel = ary(1).ToString.Trim
                Case "varTitleForA4"
                    varTitleForA4 = ary(1).ToString.Trim
                Case "varTitleFor80"
                    varTitleFor80 = ary(1).ToString.Trim
                Case "varTitleForInvoice"
                    varTitleForInvoice = ary(1).ToString.Trim
                Case "varTitleForA4Font"
                    ' The three title font sizes use CInt and throw on empty text.
                    varTitleForA4Font = CInt(ary(1).ToString.Trim)
                Case "varTitleFor80Font"
                    varTitleFor80Font = CInt(ary(1).ToString.Trim)
                Case "varTitleForInvoiceFont"
                    varTitleForInvoiceFont = CInt(ary(1).ToString.Trim)
                Case "varCTISSHIP"
                    ' The CTI SSH host, username, password and port are stored as trimmed text
                    ' like the MySQL ones.
                    varCTISSHIP = ary(1).ToString.Trim
                Case "varCTISSHUsername"
                    varCTISSHUsername = ary(1).ToString.Trim
                Case "varCTISSHPassword"
                    varCTISSHPassword = ary(1).ToString.Trim
                Case "varCTISSHPort"
                    varCTISSHPort = ary(1).ToString.Trim
                Case "varPosCompulServiceBy"
                    ' The compulsory-field flags from here through varPosCompulJobSheet all use
                    ' CBool and throw on empty or unrecognised text.
                    varPosCompulServiceBy = CBool(ary(1).ToString.Trim)
                Case "varPosCompulOption"
                    varPosCompulOption = CBool(ary(1).ToString.Trim)
                Case "varPosCompulRemark"
                    varPosCompulRemark = CBool(ary(1).ToString.Trim)
                Case "varPosCompulSerial"
                    varPosCompulSerial = CBool(ary(1).ToString.Trim)
                Case "varPosCompulSelectContact"
                    varPosCompulSelectContact = CBool(ary(1).ToString.Trim)
                Case "varPosCompulTableNo"
                    varPosCompulTableNo = CBool(ary(1).ToString.Trim)
                Case "varPosCompulAppointment"
                    varPosCompulAppointment = CBool(ary(1).ToString.Trim)
                Case "varPosCompulJobSheet"
                    varPosCompulJobSheet = CBool(ary(1).ToString.Trim)
                Case "varAllowVoidReceiptPaidWithPrepaidCredit"
                    ' CBool rules apply.
                    varAllowVoidReceiptPaidWithPrepaidCredit = CBool(ary(1).ToString.Trim)
                Case "varActionAfterVoidPrepaidReceipt"
                    ' The follow-up action is stored as trimmed text, not matched against any list
                    ' here.
                    varActionAfterVoidPrepaidReceipt = ary(1).ToString.Trim
                Case "varPrintJobSumm"
                    ' The job and appointment print flags use CBool.
                    varPrintJobSumm = CBool(ary(1).ToString.Trim)
                Case "varPrintJobDtl"
                    varPrintJobDtl = CBool(ary(1).ToString.Trim)
                Case "varPrintAppSumm"
                    varPrintAppSumm = CBool(ary(1).ToString.Trim)
                Case "varPrintAppDtl"
                    varPrintAppDtl = CBool(ary(1).ToString.Trim)
                Case "varHeaderPrepaidCredit"
                    varHeaderPrepaidCredit = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayNo"
                    ' The POS display column flags from here through varPosDisplayCost all use
                    ' CBool and are independent of each other.
                    varPosDisplayNo = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayItemName"
                    varPosDisplayItemName = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayPrice"
                    varPosDisplayPrice = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayQty"
                    varPosDisplayQty = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayAmount"
                    varPosDisplayAmount = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayDisc"
                    varPosDisplayDisc = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayDiscPercent"
                    varPosDisplayDiscPercent = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayRemark"
                    varPosDisplayRemark = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayOption"
                    varPosDisplayOption = CBool(ary(1).ToString.Trim)
                Case "varPosDisplaySerial"
                    varPosDisplaySerial = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayTax"
                    varPosDisplayTax = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayServiceBy"
                    varPosDisplayServiceBy = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayUnit"
                    varPosDisplayUnit = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayCost"
                    varPosDisplayCost = CBool(ary(1).ToString.Trim)
                Case "varReceiptHeader5"
                    ' Headers 5 and 6 are trimmed text like headers 1 to 4.
                    varReceiptHeader5 = ary(1).ToString.Trim
                Case "varReceiptHeader6"
                    varReceiptHeader6 = ary(1).ToString.Trim
                Case "varReceiptLayoutA4"
                    ' The three layout values are stored as trimmed text.
                    varReceiptLayoutA4 = ary(1).ToString.Trim
                Case "varInvoiceLayoutA4"
                    varInvoiceLayoutA4 = ary(1).ToString.Trim
                Case "varReceiptLayout80"
                    varReceiptLayout80 = ary(1).ToString.Trim
                Case "varCustomerPriceHistory"
                    ' CBool rules apply to these flags.
                    varCustomerPriceHistory = CBool(ary(1).ToString.Trim)
                Case "varDtlItemDesc"
                    varDtlItemDesc = CBool(ary(1).ToString.Trim)
                Case "varAllowDeleteSetItems"
                    varAllowDeleteSetItems = CBool(ary(1).ToString.Trim)
                Case "varDisableNewOrder"
                    varDisableNewOrder = CBool(ary(1).ToString.Trim)
                Case "varCustomBtnSyncLabel"
                    ' The custom button labels from here through varCustomBtnDeleteLabel are
                    ' stored as trimmed text, so a label of only spaces becomes empty.
                    varCustomBtnSyncLabel = ary(1).ToString.Trim
                Case "varCustomBtnReceiptLabel"
                    varCustomBtnReceiptLabel = ary(1).ToString.Trim
                Case "varCustomBtnPTCashLabel"
                    varCustomBtnPTCashLabel = ary(1).ToString.Trim
                Case "varCustomBtnContactLabel"
                    varCustomBtnContactLabel = ary(1).ToString.Trim
                Case "varCustomBtnStockLabel"
                    varCustomBtnStockLabel = ary(1).ToString.Trim
                Case "varCustomBtnPinLabel"
                    varCustomBtnPinLabel = ary(1).ToString.Trim
                Case "varCustomBtnDrawerLabel"
                    varCustomBtnDrawerLabel = ary(1).ToString.Trim
                Case "varCustomBtnCameraLabel"
                    varCustomBtnCameraLabel = ary(1).ToString.Trim
                Case "varCustomBtnApptLabel"
                    varCustomBtnApptLabel = ary(1).ToString.Trim
                Case "varCustomBtnLayoutLabel"
                    varCustomBtnLayoutLabel = ary(1).ToString.Trim
                Case "varCustomBtniSMSEmailLabel"
                    varCustomBtniSMSEmailLabel = ary(1).ToString.Trim
                Case "varCustomBtnInfoLabel"
                    varCustomBtnInfoLabel = ary(1).ToString.Trim
                Case "varCustomBtnAttnLabel"
                    varCustomBtnAttnLabel = ary(1).ToString.Trim
                Case "varCustomBtnAlertLabel"
                    varCustomBtnAlertLabel = ary(1).ToString.Trim
                Case "varCustomBtnNewLabel"
                    varCustomBtnNewLabel = ary(1).ToString.Trim
                Case "varCustomBtnDeleteLabel"
                    varCustomBtnDeleteLabel = ary(1).ToString.Trim
                Case "varOpenDrawerWhenCashOut"
                    ' CBool rules apply.
                    varOpenDrawerWhenCashOut = CBool(ary(1).ToString.Trim)
                Case "varMachineID"
                    ' Stored as trimmed text.
                    varMachineID = ary(1).ToString.Trim
                Case "varCSVSeparator"
                    ' Trimming here means a separator that is only a tab or space becomes an empty
                    ' string.
                    varCSVSeparator = ary(1).ToString.Trim
                Case "varTextDelimiter"
                    ' The same trimming rule makes a whitespace-only delimiter empty.
                    varTextDelimiter = ary(1).ToString.Trim
                Case "varReceiptLogo"
                    ' Stored as trimmed text; the logo file is not checked here.
                    varReceiptLogo = ary(1).ToString.Trim
                Case "varUseLogo"
                    ' CBool rules apply.
                    varUseLogo = CBool(ary(1).ToString.Trim)
                Case "varCurrencyString"
                    ' Currency string and receipt number labels are trimmed text.
                    varCurrencyString = ary(1).ToString.Trim
                Case "varReceiptNoLabel"
                    varReceiptNoLabel = ary(1).ToString.Trim
                Case "varReceiptNoLabel80"
                    varReceiptNoLabel80 = ary(1).ToString.Trim
                Case "varPrinter80mmLeftMargin"
                    ' The 80mm and A4 margins use CInt, so negative values are accepted and empty
                    ' text throws.
                    varPrinter80mmLeftMargin = CInt(ary(1).ToString.Trim)
                Case "varPrinter80mmRightMargin"
                    varPrinter80mmRightMargin = CInt(ary(1).ToString.Trim)
                Case "varPrinterA4LeftMargin"
                    varPrinterA4LeftMargin = CInt(ary(1).ToString.Trim)
                Case "varPrinterA4RightMargin"
                    varPrinterA4RightMargin = CInt(ary(1).ToString.Trim)
                Case "varUseLogoOrder"
                    ' CBool rules apply.
                    varUseLogoOrder = CBool(ary(1).ToString.Trim)
                Case "var80mmLogoSize"
                    ' The logo sizes use CInt with half-to-even rounding.
                    var80mmLogoSize = CInt(ary(1).ToString.Trim)
                Case "varA4LogoSize"
                    varA4LogoSize = CInt(ary(1).ToString.Trim)
                Case "varFullItemPrint"
                    ' CBool rules apply to this and the FTP enable flag.
                    varFullItemPrint = CBool(ary(1).ToString.Trim)
                Case "varFTPEnable"
                    varFTPEnable = CBool(ary(1).ToString.Trim)
                Case "varFTPAddress"
                    ' Stored as trimmed text; the address is not resolved or checked.
                    varFTPAddress = ary(1).ToString.Trim
                Case "varFTPPort"
                    ' CInt, so "21" gives 21 and empty text stops the load; no port range is
                    ' enforced.
                    varFTPPort = CInt(ary(1).ToString.Trim)
                Case "varFTPUsername"
                    ' The FTP username and password are trimmed, so leading or trailing spaces
                    ' cannot be part of them.
                    varFTPUsername = ary(1).ToString.Trim
                Case "varFTPPassword"
                    varFTPPassword = ary(1).ToString.Trim
                Case "varFTPReport"
                    ' Report and report day are stored as text.
                    varFTPReport = ary(1).ToString.Trim
                Case "varFTPReportDay"
                    varFTPReportDay = ary(1).ToString.Trim
                Case "varFTPHour"
                    ' Hour and minute use CInt with no range check; AM/PM is text.
                    varFTPHour = CInt(ary(1).ToString.Trim)
                Case "varFTPMinute"
                    varFTPMinute = CInt(ary(1).ToString.Trim)
                Case "varFTPAMPM"
                    varFTPAMPM = ary(1).ToString.Trim
                Case "varExportLF"
                    ' The LF and CR export flags are separate CBool entries; both may be True.
                    varExportLF = CBool(ary(1).ToString.Trim)
                Case "varExportCR"
                    varExportCR = CBool(ary(1).ToString.Trim)
                Case "varReportPrefix"
                    ' The report prefix and POS id are trimmed text.
                    varReportPrefix = ary(1).ToString.Trim
                Case "varPOSID"
                    varPOSID = ary(1).ToString.Trim
                Case "varItemPrinterTitle"
                    ' The item printer title, layout and both footers are stored as trimmed text.
                    varItemPrinterTitle = ary(1).ToString.Trim
                Case "varItemPrinterLayout"
                    varItemPrinterLayout = ary(1).ToString.Trim
                Case "varInvoicePrinterFooter"
                    varInvoicePrinterFooter = ary(1).ToString.Trim
                Case "varItemPrinterFooter"
                    varItemPrinterFooter = ary(1).ToString.Trim
                Case "varItemPrinterFontSize"
                    ' CInt rules apply.
                    varItemPrinterFontSize = CInt(ary(1).ToString.Trim)
                Case "varItemPrinterOrderLbl"
                    ' Trimmed text.
                    varItemPrinterOrderLbl = ary(1).ToString.Trim
                Case "varAutoNextQueue"
                    ' CBool rules apply.
                    varAutoNextQueue = CBool(ary(1).ToString.Trim)
                Case "varQueueDisplayLayout"
                    ' Stored as trimmed text.
                    varQueueDisplayLayout = ary(1).ToString.Trim
                Case "varSt1ShowDiscPrice"
                    ' The discount-price flags for both stand displays and the following flags use
                    ' CBool.
                    varSt1ShowDiscPrice = CBool(ary(1).ToString.Trim)
                Case "varSt2ShowDiscPrice"
                    varSt2ShowDiscPrice = CBool(ary(1).ToString.Trim)
                Case "varUniqueManufacturerCode"
                    varUniqueManufacturerCode = CBool(ary(1).ToString.Trim)
                Case "varAutoHideEmptyCategory"
                    varAutoHideEmptyCategory = CBool(ary(1).ToString.Trim)
                Case "varPrepaidCreditRefund"
                    ' Only the four PrepaidCredit_refund member names are recognised, matched
                    ' exactly and case-sensitively; any other text leaves varPrepaidCreditRefund
                    ' unchanged.
                    If ary(1).ToString.Trim = System.Enum.GetName(GetType(PrepaidCredit_refund), PrepaidCredit_refund.allow) Then
                        varPrepaidCreditRefund = PrepaidCredit_refund.allow
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(PrepaidCredit_refund), PrepaidCredit_refund.not_allow) Then
                        varPrepaidCreditRefund = PrepaidCredit_refund.not_allow
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(PrepaidCredit_refund), PrepaidCredit_refund.refund_0) Then
                        varPrepaidCreditRefund = PrepaidCredit_refund.refund_0
                    ElseIf ary(1).ToString.Trim = System.Enum.GetName(GetType(PrepaidCredit_refund), PrepaidCredit_refund.prompt) Then
                        varPrepaidCreditRefund = PrepaidCredit_refund.prompt
                    End If
                Case "varServerDBName"
                    ' Stored as trimmed text.
                    varServerDBName = ary(1).ToString.Trim
                Case "varWeightACSSeries"
                    ' The scale series and separator flags use CBool and are independent; several
                    ' may be True at once.
                    varWeightACSSeries = CBool(ary(1).ToString.Trim)
                Case "varWeightJWLSeries"
                    varWeightJWLSeries = CBool(ary(1).ToString.Trim)
                Case "varWeightEqualSeparator"
                    varWeightEqualSeparator = CBool(ary(1).ToString.Trim)
                Case "varWeightHXZ1"
                    varWeightHXZ1 = CBool(ary(1).ToString.Trim)
                Case "varDefaultScrollWidth"
                    ' Assigned as raw text; implicit conversion happens at runtime.
                    varDefaultScrollWidth = ary(1).ToString.Trim
                Case "varLayoutTextSize"
                    ' CInt rules apply.
                    varLayoutTextSize = CInt(ary(1).ToString.Trim)
                Case "varPrintQueueSlip"
                    ' CBool rules apply to the print and remark flags.
                    varPrintQueueSlip = CBool(ary(1).ToString.Trim)
                Case "varPrintKitchenAfterVoid"
                    varPrintKitchenAfterVoid = CBool(ary(1).ToString.Trim)
                Case "varDtlRemark"
                    varDtlRemark = CBool(ary(1).ToString.Trim)
                Case "varAttTimeOnline"
                    varAttTimeOnline = CBool(ary(1).ToString.Trim)
                Case "varIconSize"
                    ' Assigned as raw text.
                    varIconSize = ary(1).ToString.Trim
                Case "varItemPrinterHideSetName"
                    ' CBool rules apply.
                    varItemPrinterHideSetName = CBool(ary(1).ToString.Trim)
                Case "varDefaultPaymentType"
                    ' CInt, so the payment type must be numeric text.
                    varDefaultPaymentType = CInt(ary(1).ToString.Trim)
                Case "varKitchenQueueCategory"
                    ' Stored as trimmed text.
                    varKitchenQueueCategory = ary(1).ToString.Trim
                Case "varUseHeaderCustom"
                    ' CBool rules apply.
                    varUseHeaderCustom = CBool(ary(1).ToString.Trim)
                Case "varHideColTransNo"
                    ' The hide-column flags from here through varHideColStayDuration all use
                    ' CBool, each independently.
                    varHideColTransNo = CBool(ary(1).ToString.Trim)
                Case "varHideColDate"
                    varHideColDate = CBool(ary(1).ToString.Trim)
                Case "varHideColContact"
                    varHideColContact = CBool(ary(1).ToString.Trim)
                Case "varHideColAmount"
                    varHideColAmount = CBool(ary(1).ToString.Trim)
                Case "varHideColPaid"
                    varHideColPaid = CBool(ary(1).ToString.Trim)
                Case "varHideColType"
                    varHideColType = CBool(ary(1).ToString.Trim)
                Case "varHideColOpenBy"
                    varHideColOpenBy = CBool(ary(1).ToString.Trim)
                Case "varHideColTblName"
                    varHideColTblName = CBool(ary(1).ToString.Trim)
                Case "varHideColInsertBy"
                    varHideColInsertBy = CBool(ary(1).ToString.Trim)
                Case "varHideColTax"
                    varHideColTax = CBool(ary(1).ToString.Trim)
                Case "varHideColSrvc"
                    varHideColSrvc = CBool(ary(1).ToString.Trim)
                Case "varHideColTendered"
                    varHideColTendered = CBool(ary(1).ToString.Trim)
                Case "varHideColPickup"
                    varHideColPickup = CBool(ary(1).ToString.Trim)
                Case "varHideColWarranty"
                    varHideColWarranty = CBool(ary(1).ToString.Trim)
                Case "varHideColService"
                    varHideColService = CBool(ary(1).ToString.Trim)
                Case "varHideColTblNo"
                    varHideColTblNo = CBool(ary(1).ToString.Trim)
                Case "varHideColVoidOn"
                    varHideColVoidOn = CBool(ary(1).ToString.Trim)
                Case "varHideColRefund"
                    varHideColRefund = CBool(ary(1).ToString.Trim)
                Case "varHideColPickupDone"
                    varHideColPickupDone = CBool(ary(1).ToString.Trim)
                Case "varHideColWarrantyDone"
                    varHideColWarrantyDone = CBool(ary(1).ToString.Trim)
                Case "varHideColServiceDone"
                    varHideColServiceDone = CBool(ary(1).ToString.Trim)
                Case "varHideColPax"
                    varHideColPax = CBool(ary(1).ToString.Trim)
                Case "varHideColStayDuration"
                    varHideColStayDuration = CBool(ary(1).ToString.Trim)
                Case "varPrepaidCtrlOnline"
                    ' CBool rules apply to both flags.
                    varPrepaidCtrlOnline = CBool(ary(1).ToString.Trim)
                Case "varDtlItemDesc80mm"
                    varDtlItemDesc80mm = CBool(ary(1).ToString.Trim)

                Case "varHidePax"
                    ' The varHide flags here use the exact "True" comparison, unlike the
                    ' varHideCol flags above, so bad values here clear the flag instead of
                    ' throwing.
                    If ary(1).ToString.Trim = "True" Then
                        varHidePax = True
                    Else
                        varHidePax = False
                    End If
                Case "varHideOpenBy"
                    If ary(1).ToString.Trim = "True" Then
                        varHideOpenBy = True
                    Else
                        varHideOpenBy = False
                    End If
                Case "varHideLayout"
                    If ary(1).ToString.Trim = "True" Then
                        varHideLayout = True
                    Else
                        varHideLayout = False
                    End If
                Case "varHideSplitPay"
                    If ary(1).ToString.Trim = "True" Then
                        varHideSplitPay = True
                    Else
                        varHideSplitPay = False
                    End If
                Case "varFTPSaveCopyAt"
                    ' Stored as trimmed text; the location is not checked here.
                    varFTPSaveCopyAt = ary(1).ToString.Trim
                Case "varPrintCarSumm"
                    ' CBool rules apply.
                    varPrintCarSumm = CBool(ary(1).ToString.Trim)
                Case "varPrintCarDtl"
                    varPrintCarDtl = CBool(ary(1).ToString.Trim)
                Case "varAutoDiscCondBuyFr"
                    ' The auto discount condition range, discount, type and item code are all kept
                    ' as text; no numeric check is made here.
                    varAutoDiscCondBuyFr = ary(1).ToString.Trim
                Case "varAutoDiscCondBuyTo"
                    varAutoDiscCondBuyTo = ary(1).ToString.Trim
                Case "varAutoDiscCondDisc"
                    varAutoDiscCondDisc = ary(1).ToString.Trim
                Case "varAutoDiscCondType"
                    varAutoDiscCondType = ary(1).ToString.Trim
                Case "varAutoDiscCondItemCode"
                    varAutoDiscCondItemCode = ary(1).ToString.Trim
                Case "varPrintTaxCode"
                    ' The tax code, individual tax, price set and restaurant flags use the exact
                    ' "True" comparison.
                    If ary(1).ToString.Trim = "True" Then
                        varPrintTaxCode = True
                    Else
                        varPrintTaxCode = False
                    End If
                Case "varIndividualItemtaxvalue"
                    If ary(1).ToString.Trim = "True" Then
                        varIndividualItemtaxvalue = True
                    Else
                        varIndividualItemtaxvalue = False
                    End If
                Case "varPriceSet"
                    If ary(1).ToString.Trim = "True" Then
                        varPriceSet = True
                    Else
                        varPriceSet = False
                    End If
                Case "varHideRestaurantSetting"
                    If ary(1).ToString.Trim = "True" Then
                        varHideRestaurantSetting = True
                    Else
                        varHideRestaurantSetting = False
                    End If
                Case "varShowVehicleTab"
                    ' Exact comparison; only "True" sets the flag.
                    If ary(1).ToString.Trim = "True" Then
                        varShowVehicleTab = True
                    Else
                        varShowVehicleTab = False
                    End If
                Case "varShowVehicleTab"
                    If ary(1).ToString.Trim = "True" Then
                        varShowVehicleTab = True
                    Else
                        varShowVehicleTab = False
                    End If
                Case "varShowVehicleRegistNoCol"
                    ' The vehicle column flags use the exact "True" comparison, each set
                    ' separately.
                    If ary(1).ToString.Trim = "True" Then
                        varShowVehicleRegistNoCol = True
                    Else
                        varShowVehicleRegistNoCol = False
                    End If
                Case "varShowVehicleModelCol"
                    If ary(1).ToString.Trim = "True" Then
                        varShowVehicleModelCol = True
                    Else
                        varShowVehicleModelCol = False
                    End If
                Case "varShowVehicleColorCol"
                    If ary(1).ToString.Trim = "True" Then
                        varShowVehicleColorCol = True
                    Else
                        varShowVehicleColorCol = False
                    End If
                Case "varPrintSplitPayInfo"
                    ' Exact comparison.
                    If ary(1).ToString.Trim = "True" Then
                        varPrintSplitPayInfo = True
                    Else
                        varPrintSplitPayInfo = False
                    End If
                Case "varAutoSync"
                    ' CBool for the flag; hour and minute use CInt with no range check, and AM/PM
                    ' is text.
                    varAutoSync = CBool(ary(1).ToString.Trim)
                Case "varAutoSyncHour"
                    varAutoSyncHour = CInt(ary(1).ToString.Trim)
                Case "varAutoSyncMin"
                    varAutoSyncMin = CInt(ary(1).ToString.Trim)
                Case "varAutoSyncAMPM"
                    varAutoSyncAMPM = ary(1).ToString.Trim
                Case "varOrderStickerCopy"
                    ' CInt rules apply.
                    varOrderStickerCopy = CInt(ary(1).ToString.Trim)
                Case "varDefaultUnit"
                    ' Default unit, order sticker and locker print values are stored as trimmed
                    ' text.
                    varDefaultUnit = ary(1).ToString.Trim
                Case "varPrintOrderSticker"
                    varPrintOrderSticker = ary(1).ToString.Trim
                Case "varPrintLockerSeparately"
                    varPrintLockerSeparately = ary(1).ToString.Trim
                Case "varItemPrinterListFontSize"
                    ' CInt rules apply.
                    varItemPrinterListFontSize = CInt(ary(1).ToString.Trim)
                Case "varPosDisplayImage"
                    ' CBool rules apply.
                    varPosDisplayImage = CBool(ary(1).ToString.Trim)
                Case "varScanMethod"
                    ' Stored as trimmed text.
                    varScanMethod = ary(1).ToString.Trim
                Case "varPosDisplayTaxCode"
                    ' CBool rules apply.
                    varPosDisplayTaxCode = CBool(ary(1).ToString.Trim)
                Case "varPosDisplayCompleteDate"
                    varPosDisplayCompleteDate = CBool(ary(1).ToString.Trim)
                Case "varPettyCashLimitEnable"
                    varPettyCashLimitEnable = CBool(ary(1).ToString.Trim)
                Case "varPettyCashLimit"
                    ' CInt rounds half to even: "100.5" gives 100 and "100.75" gives 101; empty
                    ' text throws.
                    varPettyCashLimit = CInt(ary(1).ToString.Trim)
                Case "varPettyCashBlockLimitReach"
                    ' CBool rules apply.
                    varPettyCashBlockLimitReach = CBool(ary(1).ToString.Trim)
                Case "varDtlTransRemark"
                    varDtlTransRemark = CBool(ary(1).ToString.Trim)
                Case "varMorePrintersSettingList"
                    ' The printer list is stored whole as text.
                    varMorePrintersSettingList = ary(1).ToString.Trim
                Case "varReceiptStatusTextNone"
                    ' The status texts are trimmed, so a status label of only spaces becomes
                    ' empty.
                    varReceiptStatusTextNone = ary(1).ToString.Trim
                Case "varReceiptStatusTextTakeAway"
                    varReceiptStatusTextTakeAway = ary(1).ToString.Trim
                Case "varReceiptStatusTextDineIn"
                    varReceiptStatusTextDineIn = ary(1).ToString.Trim
                Case "varReceiptStatusTextClose"
                    varReceiptStatusTextClose = ary(1).ToString.Trim
                Case "varPosFontSizeItemName"
                    ' Font sizes use CInt while the description flag uses CBool.
                    varPosFontSizeItemName = CInt(ary(1).ToString.Trim)
                Case "varPosDisplayItemDesc"
                    varPosDisplayItemDesc = CBool(ary(1).ToString.Trim)
                Case "varPosFontSizeItemDesc"
                    varPosFontSizeItemDesc = CInt(ary(1).ToString.Trim)
                Case "varDefaultAllowanceOCDisc"
                    ' Both default allowances use CInt with half-to-even rounding.
                    varDefaultAllowanceOCDisc = CInt(ary(1).ToString.Trim)
                Case "varDefaultAllowanceEnterDisc"
                    varDefaultAllowanceEnterDisc = CInt(ary(1).ToString.Trim)
                Case "varHideAllCategories"
                    ' CBool rules apply to these flags.
                    varHideAllCategories = CBool(ary(1).ToString.Trim)
                Case "varItemOnTheFlyPrice"
                    varItemOnTheFlyPrice = CBool(ary(1).ToString.Trim)
                Case "varReceiptStatusSrvcTakeAway"
                    varReceiptStatusSrvcTakeAway = CBool(ary(1).ToString.Trim)
                Case "varReceiptStatusSrvcDineIn"
                    varReceiptStatusSrvcDineIn = CBool(ary(1).ToString.Trim)
                Case "varTaxLabelLong"
                    ' Stored as trimmed text.
                    varTaxLabelLong = ary(1).ToString.Trim
                Case "varItemBtnShowDesc"
                    ' CBool for the flag, CInt for the font size.
                    varItemBtnShowDesc = CBool(ary(1).ToString.Trim)
                Case "varItemBtnFontSize"
                    varItemBtnFontSize = CInt(ary(1).ToString.Trim)
                Case "varReceiptContactGST"
                    ' CBool rules apply to these flags.
                    varReceiptContactGST = CBool(ary(1).ToString.Trim)
                Case "varRefreshLayoutManually"
                    varRefreshLayoutManually = CBool(ary(1).ToString.Trim)
                Case "varAllowNegativeQty"
                    varAllowNegativeQty = CBool(ary(1).ToString.Trim)
                Case "varHeaderLocation"
                    varHeaderLocation = CBool(ary(1).ToString.Trim)
                Case "varHeaderStorage"
                    varHeaderStorage = CBool(ary(1).ToString.Trim)
                Case "varHeaderStorageText"
                    ' Stored as trimmed text.
                    varHeaderStorageText = ary(1).ToString.Trim
                Case "varFTPPOSOff"
                    ' CBool rules apply.
                    varFTPPOSOff = CBool(ary(1).ToString.Trim)
                Case "varPrintCash"
                    varPrintCash = CBool(ary(1).ToString.Trim)
                Case "varOpenDrawerOnlyCash"
                    varOpenDrawerOnlyCash = CBool(ary(1).ToString.Trim)
                Case "varTenderedLimit"
                    ' CInt, so a fractional limit is rounded half to even and empty text throws.
                    varTenderedLimit = CInt(ary(1).ToString.Trim)
                Case "varTenderedLimitAction"
                    ' Stored as trimmed text; the accepted actions are not checked here.
                    varTenderedLimitAction = ary(1).ToString.Trim
                Case "varAutoSyncAllowDelay"
                    ' CBool rules apply.
                    varAutoSyncAllowDelay = CBool(ary(1).ToString.Trim)
                Case "varMoreReceiptPrintersSettingList"
                    ' Stored whole as text.
                    varMoreReceiptPrintersSettingList = ary(1).ToString.Trim
                Case "varHeaderOpenedBy"
                    ' CBool rules apply to these flags.
                    varHeaderOpenedBy = CBool(ary(1).ToString.Trim)
                Case "varCutItemCategoryNoMerge"
                    varCutItemCategoryNoMerge = CBool(ary(1).ToString.Trim)
                Case "varShowLayoutFirst"
                    varShowLayoutFirst = CBool(ary(1).ToString.Trim)
                Case "varTopMost"
                    ' Exact comparison, so only "True" sets the topmost flag.
                    If ary(1).ToString.Trim = "True" Then
                        varTopMost = True
                    Else
                        varTopMost = False
                    End If
                Case "varFTPDatabase"
                    ' The database, country code and rounding method values are stored as trimmed
                    ' text.
                    varFTPDatabase = ary(1).ToString.Trim
                Case "varSMSDefaultCountryCode"
                    varSMSDefaultCountryCode = ary(1).ToString.Trim
                Case "varRoundUpMethod"
                    varRoundUpMethod = ary(1).ToString.Trim
                Case "varCouponAttachOnly"
                    ' CBool rules apply.
                    varCouponAttachOnly = CBool(ary(1).ToString.Trim)
                Case "varFooterBeforeRounding"
                    varFooterBeforeRounding = CBool(ary(1).ToString.Trim)
                Case "varTextBeforeRounding"
                    ' Stored as trimmed text.
                    varTextBeforeRounding = ary(1).ToString.Trim
                Case "varPrinter50mmLeftMargin"
                    ' The 50mm margins use CInt like the 80mm and A4 margins.
                    varPrinter50mmLeftMargin = CInt(ary(1).ToString.Trim)
                Case "varPrinter50mmRightMargin"
                    varPrinter50mmRightMargin = CInt(ary(1).ToString.Trim)
                Case "varReceiptTableSearchHourLimit"
                    ' CInt, so the hour limit must be numeric text.
                    varReceiptTableSearchHourLimit = CInt(ary(1).ToString.Trim)
                Case "varCCCharges"
                    ' CDbl parses with the current culture, unlike Val: where the decimal
                    ' separator is a comma, "1.5" can be read as 15, and empty text throws
                    ' InvalidCastException.
                    varCCCharges = CDbl(ary(1).ToString.Trim)
                Case "varHistSumPaid"
                    ' CBool rules apply.
                    varHistSumPaid = CBool(ary(1).ToString.Trim)
                Case "varExtraBackup"
                    ' Stored as trimmed text.
                    varExtraBackup = ary(1).ToString.Trim
                Case "varKeepLayoutOpen"
                    ' CBool rules apply.
                    varKeepLayoutOpen = CBool(ary(1).ToString.Trim)
                Case "varHeaderTerm"
                    ' The term, sync button, offline mode and date header flags use the exact
                    ' "True" comparison.
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderTerm = True
                    Else
                        varHeaderTerm = False
                    End If
                Case "varSyncBtn"
                    If ary(1).ToString.Trim = "True" Then
                        varSyncBtn = True
                    Else
                        varSyncBtn = False
                    End If
                Case "varOfflineMode"
                    If ary(1).ToString.Trim = "True" Then
                        varOfflineMode = True
                    Else
                        varOfflineMode = False
                    End If
                Case "varReceiptStatusTextNotPaid"
                    ' Stored as trimmed text.
                    varReceiptStatusTextNotPaid = ary(1).ToString.Trim
                Case "varHeaderPickupDate"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderPickupDate = True
                    Else
                        varHeaderPickupDate = False
                    End If
                Case "varHeaderWarrantyDate"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderWarrantyDate = True
                    Else
                        varHeaderWarrantyDate = False
                    End If
                Case "varHeaderServiceDate"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderServiceDate = True
                    Else
                        varHeaderServiceDate = False
                    End If
                Case "varHeaderDeliveryDate"
                    If ary(1).ToString.Trim = "True" Then
                        varHeaderDeliveryDate = True
                    Else
                        varHeaderDeliveryDate = False
                    End If
                Case "varShiftPeriod"
                    ' Stored as trimmed text, not converted to a number.
                    varShiftPeriod = ary(1).ToString.Trim
                Case "varPosDisplayHideFromReceipt"
                    ' CBool rules apply.
                    varPosDisplayHideFromReceipt = CBool(ary(1).ToString.Trim)
                Case "varHideColVoidReason"
                    varHideColVoidReason = CBool(ary(1).ToString.Trim)
                Case "varTerminalNo"
                    ' CInt, so a terminal number of empty or non-numeric text stops the load.
                    varTerminalNo = CInt(ary(1).ToString.Trim)
                Case "varTerminalName"
                    ' The terminal name, header terminal name and first-row font size are stored
                    ' as text.
                    varTerminalName = ary(1).ToString.Trim
                Case "varHeaderTerminalName"
                    varHeaderTerminalName = ary(1).ToString.Trim
                Case "varHeaderFirstRowFontSize"
                    varHeaderFirstRowFontSize = ary(1).ToString.Trim
                Case "varTerminalClientServer"
                    varTerminalClientServer = ary(1).ToString.Trim
                    ' The stored value is not the raw text: exactly "Client" becomes "Current
                    ' Terminal Only", and every other value, including "client", "Server" or empty
                    ' text, becomes "View All". Code that reads varTerminalClientServer sees only
                    ' these two strings.
                    If varTerminalClientServer = "Client" Then
                        varTerminalClientServer = "Current Terminal Only"
                    Else
                        varTerminalClientServer = "View All"
                    End If
                Case "varReceiptFontFamily"
                    ' Stored as trimmed text; the font family is not checked here.
                    varReceiptFontFamily = ary(1).ToString.Trim
                Case "varRunnerUserName"
                    ' The runner credentials are trimmed like the other credentials.
                    varRunnerUserName = ary(1).ToString.Trim
                Case "varRunnerPassword"
                    varRunnerPassword = ary(1).ToString.Trim
                Case "varInventoryShowItem"
                    ' The inventory column flags from here through varInventoryShowVendorCode all
                    ' use CBool, each independently.
                    varInventoryShowItem = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowDesc"
                    varInventoryShowDesc = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowCat"
                    varInventoryShowCat = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowMfg"
                    varInventoryShowMfg = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowPrice"
                    varInventoryShowPrice = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowOption"
                    varInventoryShowOption = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowBal"
                    varInventoryShowBal = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowPhy"
                    varInventoryShowPhy = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowSerial"
                    varInventoryShowSerial = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowComp"
                    varInventoryShowComp = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowDisp"
                    varInventoryShowDisp = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowImgLoc"
                    varInventoryShowImgLoc = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowOrder"
                    varInventoryShowOrder = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowType"
                    varInventoryShowType = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowTax"
                    varInventoryShowTax = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowTitle"
                    varInventoryShowTitle = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowAllCat"
                    varInventoryShowAllCat = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowChange"
                    varInventoryShowChange = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowReorder"
                    varInventoryShowReorder = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowSet"
                    varInventoryShowSet = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowVendor"
                    varInventoryShowVendor = CBool(ary(1).ToString.Trim)
                Case "varInventoryShowVendorCode"
                    varInventoryShowVendorCode = CBool(ary(1).ToString.Trim)
                Case "varSQLAccDBPath"
                    ' The SQLAcc path, name, credentials and default accounts are stored as
                    ' trimmed text.
                    varSQLAccDBPath = ary(1).ToString.Trim
                Case "varSQLAccDBName"
                    varSQLAccDBName = ary(1).ToString.Trim
                Case "varSQLAccUsername"
                    varSQLAccUsername = ary(1).ToString.Trim
                Case "varSQLAccPassword"
                    varSQLAccPassword = ary(1).ToString.Trim
                Case "varSQLAccDefaultGLDebit"
                    varSQLAccDefaultGLDebit = ary(1).ToString.Trim
                Case "varSQLAccDefaultCompany"
                    varSQLAccDefaultCompany = ary(1).ToString.Trim
                Case "varSQLAccDefaultGLCredit"
                    varSQLAccDefaultGLCredit = ary(1).ToString.Trim
                Case "varPrintPettyCashInOut"
                    ' CBool rules apply.
                    varPrintPettyCashInOut = CBool(ary(1).ToString.Trim)
                Case "varLoadContactList"
                    ' Exact comparison.
                    If ary(1).ToString.Trim = "True" Then
                        varLoadContactList = True
                    Else
                        varLoadContactList = False
                    End If
                Case "varPrepaidCreditsResetEnable"
                    ' CBool for the flag, text for the frequency, CInt for the value.
                    varPrepaidCreditsResetEnable = CBool(ary(1).ToString.Trim)
                Case "varPrepaidResetFrequency"
                    varPrepaidResetFrequency = ary(1).ToString.Trim
                Case "varPrepaidResetValue"
                    varPrepaidResetValue = CInt(ary(1).ToString.Trim)
                Case "varHideTable"
                    ' CBool rules apply.
                    varHideTable = CBool(ary(1).ToString.Trim)
                Case "varEnableTask"
                    ' Exact comparison.
                    If ary(1).ToString.Trim = "True" Then
                        varEnableTask = True
                    Else
                        varEnableTask = False
                    End If
                Case "varForceUsePettyCashNotes"
                    ' CBool rules apply.
                    varForceUsePettyCashNotes = CBool(ary(1).ToString.Trim)
                Case "varPaymentInfoAlign"
                    ' The alignment and shared folder are stored as trimmed text.
                    varPaymentInfoAlign = ary(1).ToString.Trim
                Case "varSharedFolder"
                    varSharedFolder = ary(1).ToString.Trim
                Case "varItemBtnShowItemName"
                    ' CBool rules apply.
                    varItemBtnShowItemName = CBool(ary(1).ToString.Trim)
                Case "varTextNett"
                    ' Stored as trimmed text.
                    varTextNett = ary(1).ToString.Trim
                Case "varPrintQueueNoInReceipt"
                    ' CBool rules apply to both queue number flags.
                    varPrintQueueNoInReceipt = CBool(ary(1).ToString.Trim)
                Case "varPrintQueueNoInItemSticker"
                    varPrintQueueNoInItemSticker = CBool(ary(1).ToString.Trim)
                Case "varPrintItemSticker"
                    ' Sticker print mode and category are kept as trimmed text.
                    varPrintItemSticker = ary(1).ToString.Trim
                Case "varItemStickerCategory"
                    varItemStickerCategory = ary(1).ToString.Trim
                Case "varTablePaxFontSize"
                    ' CInt rules apply.
                    varTablePaxFontSize = CInt(ary(1).ToString.Trim)
                Case "varAutoSelDiscItem"
                    ' CBool for the flags and CInt for the interval; a zero or negative interval
                    ' is not rejected here.
                    varAutoSelDiscItem = CBool(ary(1).ToString.Trim)
                Case "varAutoBackUpRunnerEnable"
                    varAutoBackUpRunnerEnable = CBool(ary(1).ToString.Trim)
                Case "varAutoBackupRunnerInterval"
                    varAutoBackupRunnerInterval = CInt(ary(1).ToString.Trim)
                Case "varPosDisplayNickname"
                    ' CBool for the flag, CInt for the font size.
                    varPosDisplayNickname = CBool(ary(1).ToString.Trim)
                Case "varPosFontSizeNickname"
                    varPosFontSizeNickname = CInt(ary(1).ToString.Trim)
                Case "varDtlNameWithNick"
                    ' The nickname, kitchen and logo flags from here through varKitchenTimeOut all
                    ' use CBool.
                    varDtlNameWithNick = CBool(ary(1).ToString.Trim)
                Case "varKitchenShowAllReceiptItems"
                    varKitchenShowAllReceiptItems = CBool(ary(1).ToString.Trim)
                Case "varKitchenHideCompleted"
                    varKitchenHideCompleted = CBool(ary(1).ToString.Trim)
                Case "varPrintQueueNoInKitchenList"
                    varPrintQueueNoInKitchenList = CBool(ary(1).ToString.Trim)
                Case "varUseLogoCashFooter"
                    varUseLogoCashFooter = CBool(ary(1).ToString.Trim)
                Case "varUseLogoOrderFooter"
                    varUseLogoOrderFooter = CBool(ary(1).ToString.Trim)
                Case "varHeaderTimeIn"
                    varHeaderTimeIn = CBool(ary(1).ToString.Trim)
                Case "varHeaderTimeOut"
                    varHeaderTimeOut = CBool(ary(1).ToString.Trim)
                Case "varUseLogoKitchen"
                    varUseLogoKitchen = CBool(ary(1).ToString.Trim)
                Case "varUseLogoKitchenFooter"
                    varUseLogoKitchenFooter = CBool(ary(1).ToString.Trim)
                Case "varKitchenTimeIn"
                    varKitchenTimeIn = CBool(ary(1).ToString.Trim)
                Case "varKitchenTimeOut"
                    varKitchenTimeOut = CBool(ary(1).ToString.Trim)
                Case "varCultureInfo"
                    ' Storing the culture name here does not change the culture used by the CInt,
                    ' CBool or CDbl conversions later in this same loop.
                    varCultureInfo = ary(1).ToString.Trim
                Case "varKitchenServiceDate"
                    ' Service date and done date each pair a CBool flag with a trimmed label.
                    varKitchenServiceDate = CBool(ary(1).ToString.Trim)
                Case "varKitchenServiceDateLabel"
                    varKitchenServiceDateLabel = ary(1).ToString.Trim
                Case "varKitchenServiceDoneDate"
                    varKitchenServiceDoneDate = CBool(ary(1).ToString.Trim)
                Case "varKitchenServiceDoneDateLabel"
                    varKitchenServiceDoneDateLabel = ary(1).ToString.Trim
                Case "varOrderConfirm"
                    ' CBool rules apply to both flags.
                    varOrderConfirm = CBool(ary(1).ToString.Trim)
                Case "varPosCompulPriceNotZero"
                    varPosCompulPriceNotZero = CBool(ary(1).ToString.Trim)
                Case "varTaxCode"
                    ' Stored as trimmed text.
                    varTaxCode = ary(1).ToString.Trim
                Case "varRounding"
                    ' CBool rules apply.
                    varRounding = CBool(ary(1).ToString.Trim)
                Case "varDefaultCostType"
                    ' Stored as trimmed text.
                    varDefaultCostType = ary(1).ToString.Trim
                Case "varRewardPointAfterItemDiscount"
                    ' CBool rules apply.
                    varRewardPointAfterItemDiscount = CBool(ary(1).ToString.Trim)
                Case "varItemStickerMFGCode"
                    ' The item sticker flags use CBool; the sticker logo is text.
                    varItemStickerMFGCode = CBool(ary(1).ToString.Trim)
                Case "varItemStickerCompanyLogo"
                    varItemStickerCompanyLogo = CBool(ary(1).ToString.Trim)
                Case "varItemStickerLogo"
                    varItemStickerLogo = ary(1).ToString.Trim
                Case "varItemStickerItemName"
                    varItemStickerItemName = CBool(ary(1).ToString.Trim)
                Case "varItemStickerItemOptions"
                    varItemStickerItemOptions = CBool(ary(1).ToString.Trim)
                Case "varItemStickerCustName"
                    varItemStickerCustName = CBool(ary(1).ToString.Trim)
                Case "varContactLabel"
                    ' Stored as trimmed text.
                    varContactLabel = ary(1).ToString.Trim
                Case "varPosCompulOpenedBy"
                    ' CBool rules apply.
                    varPosCompulOpenedBy = CBool(ary(1).ToString.Trim)
                Case "varSN_arr"
                    ' Stored whole as one trimmed string; no splitting happens here.
                    varSN_arr = ary(1).ToString.Trim

                Case "varMvRecpStatFooter"
                    ' CBool for the flag, CInt for the footer font size.
                    varMvRecpStatFooter = CBool(ary(1).ToString.Trim)
                Case "varRecpStatFontSizeFooter"
                    varRecpStatFontSizeFooter = CInt(ary(1).ToString.Trim)
                Case "varEnableMFGAutoGen"
                    ' CBool for the flag and text for the prefix; the length below uses CInt.
                    varEnableMFGAutoGen = CBool(ary(1).ToString.Trim)
                Case "varMFGPrefix"
                    varMFGPrefix = ary(1).ToString.Trim
                Case "varMFGLength"
                    ' CInt, with no check that the length is positive.
                    varMFGLength = CInt(ary(1).ToString.Trim)
                Case "varItemPrinterTablePaxFontSize"
                    ' CInt rules apply.
                    varItemPrinterTablePaxFontSize = CInt(ary(1).ToString.Trim)
                Case "varItemPrinterHideCatName"
                    ' CBool rules apply.
                    varItemPrinterHideCatName = CBool(ary(1).ToString.Trim)
                Case "varLimitReceiptReprint"
                    ' CBool for the flag, CInt for the copy limit.
                    varLimitReceiptReprint = CBool(ary(1).ToString.Trim)
                Case "varLimitReceiptReprintCopy"
                    varLimitReceiptReprintCopy = CInt(ary(1).ToString.Trim)
                Case "varDefaultPaymentTypeBtn"
                    ' The two default payment type pairs each combine a CBool button flag and a
                    ' CInt type.
                    varDefaultPaymentTypeBtn = CBool(ary(1).ToString.Trim)
                Case "varDefaultPaymentType2"
                    varDefaultPaymentType2 = CInt(ary(1).ToString.Trim)
                Case "varDefaultPaymentTypeBtn2"
                    varDefaultPaymentTypeBtn2 = CBool(ary(1).ToString.Trim)
                Case "varReceiptContactNRIC"
                    ' CBool rules apply.
                    varReceiptContactNRIC = CBool(ary(1).ToString.Trim)
                Case "varHeaderRedeemPointText"
                    ' Stored as trimmed text.
                    varHeaderRedeemPointText = CStr(ary(1).ToString.Trim)
                Case "varPrepaidResetWhenMemberExpire"
                    ' CBool rules apply.
                    varPrepaidResetWhenMemberExpire = CBool(ary(1).ToString.Trim)
                Case "varEnableBirthdayReminder1"
                    ' The three birthday reminders each pair a CBool flag with a CInt day count;
                    ' no range is checked.
                    varEnableBirthdayReminder1 = CBool(ary(1).ToString.Trim)
                Case "varBirthdayReminderDay1"
                    varBirthdayReminderDay1 = CInt(ary(1).ToString.Trim)
                Case "varEnableBirthdayReminder2"
                    varEnableBirthdayReminder2 = CBool(ary(1).ToString.Trim)
                Case "varBirthdayReminderDay2"
                    varBirthdayReminderDay2 = CInt(ary(1).ToString.Trim)
                Case "varEnableBirthdayReminder3"
                    varEnableBirthdayReminder3 = CBool(ary(1).ToString.Trim)
                Case "varBirthdayReminderDay3"
                    varBirthdayReminderDay3 = CInt(ary(1).ToString.Trim)
                Case "varRedeemResetWhenMemberExpire"
                    ' CBool rules apply.
                    varRedeemResetWhenMemberExpire = CBool(ary(1).ToString.Trim)
                Case "varHeaderPrepaidCreditText"
                    ' Stored as trimmed text.
                    varHeaderPrepaidCreditText = CStr(ary(1).ToString.Trim)
                Case "varDecimalAllowed"
                    ' CInt rules apply; zero or negative values pass through.
                    varDecimalAllowed = CInt(ary(1).ToString.Trim)
                Case "varDoorAccess"
                    ' CBool for the flag; the baud rate and port are kept as text.
                    varDoorAccess = CBool(ary(1).ToString.Trim)
                Case "varDoorBaudRate"
                    varDoorBaudRate = CStr(ary(1).ToString.Trim)
                Case "varDoorComPort"
                    varDoorComPort = CStr(ary(1).ToString.Trim)
                Case "varSelectSalesGL"
                    ' The GL selection flags use CBool.
                    varSelectSalesGL = CBool(ary(1).ToString.Trim)
                Case "varSelectPurchaseGL"
                    varSelectPurchaseGL = CBool(ary(1).ToString.Trim)
                Case "varSelectCOGGL"
                    varSelectCOGGL = CBool(ary(1).ToString.Trim)
                Case "varScanPopNewItemNotExist"
                    ' CBool rules apply to these flags.
                    varScanPopNewItemNotExist = CBool(ary(1).ToString.Trim)
                Case "varExactConfirm"
                    varExactConfirm = CBool(ary(1).ToString.Trim)
                Case "varEnableBtnCloseShift"
                    varEnableBtnCloseShift = CBool(ary(1).ToString.Trim)
                Case "varPettyCashOutAuto"
                    varPettyCashOutAuto = CBool(ary(1).ToString.Trim)
                Case "varLogOutAndCloseAuto"
                    varLogOutAndCloseAuto = CBool(ary(1).ToString.Trim)
                Case "varReceiptContactNRICText"
                    ' Stored as trimmed text.
                    varReceiptContactNRICText = CStr(ary(1).ToString.Trim)
                Case "varItemBtnHeight"
                    ' Button height and width use CInt with no minimum.
                    varItemBtnHeight = CInt(ary(1).ToString.Trim)
                Case "varItemBtnWidth"
                    varItemBtnWidth = CInt(ary(1).ToString.Trim)
                Case "varPrintReceiptDirectly"
                    ' CBool rules apply to these flags.
                    varPrintReceiptDirectly = CBool(ary(1).ToString.Trim)
                Case "varShowFirstPaymentType"
                    varShowFirstPaymentType = CBool(ary(1).ToString.Trim)
                Case "varAutoPrintReportCloseShift"
                    varAutoPrintReportCloseShift = CBool(ary(1).ToString.Trim)
                Case "varPrintableReportCloseShift"
                    ' Stored as trimmed text.
                    varPrintableReportCloseShift = CStr(ary(1).ToString.Trim)
                Case "varReceiptContactRemark"
                    ' CBool rules apply.
                    varReceiptContactRemark = CBool(ary(1).ToString.Trim)
                Case "varPosCompulVehicleRegNo"
                    ' CBool rules apply, the same as for every other CBool key.
                    varPosCompulVehicleRegNo = CBool(ary(1).ToString.Trim)
            End Select
        Next
        ' The printer getters run only after every entry has been applied, once per call, so any
        ' of the fields above that they rely on already hold the loaded values. None of them runs
        ' if an entry threw earlier in the loop.
        varReceiptPrinterSetting = getReceiptPrinter()
        varItemPrinterSetting = getItemPrinter()
        var2ndItemPrinterSetting = get2ndItemPrinter()
        varReportPrinterSetting = getReportPrinter()
        varBarcodePrinterSetting = getBarCodePrinter()
        var3rdItemPrinterSetting = get3rdItemPrinter()
        var4thItemPrinterSetting = get4thItemPrinter()
        var5thItemPrinterSetting = get5thItemPrinter()
        var6thItemPrinterSetting = get6thItemPrinter()

        ' The remaining getters run in the same post-loop pass, so their results also reflect the
        ' final state of the fields.
        varJobSheetPrinterSetting = getJobSheetPrinter()
        varQueueNoPrinterSetting = getQueueNoPrinter()
        varReceiptPrinterA4Setting = getReceiptPrinterA4()
        varOrderStickerPrinterSetting = getOrderStickerPrinter()
        varItemStickerPrinterSetting = getItemStickerPrinter()

        ' The result is always False on normal completion, so callers cannot use it to tell a
        ' successful load from an empty one.
        Return False
    End Function

End Class
