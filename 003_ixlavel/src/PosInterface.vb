' Keeps a set of interface settings (boolean flags, integer sizes and positions, and a few texts)
' as public fields with built-in defaults, and stores them in one file whose path is given to the
' constructor. The constructor loads that file when it exists. saveSetting_Adhoc writes each
' persisted field as a name=value pair, joins the pairs with ':-S' and passes the text through the
' WelsalixTripleDes helper. It swaps the result in through a '.tmp' file and then calls ReadFile
' so the fields match what was stored. ReadFile splits the text back into pairs and assigns each
' known name to its field; unknown names are ignored.
Imports ixlavel.WelsalixOnline
''' <summary>
''' Callers read and set the public fields directly. Only the fields written in saveSetting_Adhoc
''' survive a save, and the file path can only be set through the constructor.
''' </summary>
Public Class PosInterface
    ''' <summary>
    ''' These defaults hold until ReadFile meets the matching name. The varTransInfo booleans down
    ''' to varTransInfoEmail are parsed with CBool, so a stored value must be Boolean-convertible
    ''' text such as 'True' or 'False', or the load throws InvalidCastException.
    ''' </summary>
    Public varTransInfoPrintItem As Boolean = True
    Public varTransInfoFullItem As Boolean = True
    Public varTransInfoDefault As Boolean = True
    Public varTransInfoPrintA4 As Boolean = True
    Public varTransInfo80mm As Boolean = True
    Public varTransInfoItemSticker As Boolean = True
    Public varTransInfoCategory As Boolean = True
    Public varTransInfoSplitPay As Boolean = True
    Public varTransInfoDrawer As Boolean = True
    Public varTransInfoContinue As Boolean = True
    Public varTransInfoEmail As Boolean = True
    Public varTransInfoKeyBind As String = ""
    Public varTransInfoShowEmailSMS As Boolean = True

    Public varServiceHistoryColSqc As String = ""

    Public varReceiptListColSqc As String = ""
    ''' <summary>
    ''' These number/text pairs are read back with CInt and as trimmed text. The numbers default to
    ''' 1, -1, 1, -1 and the texts to 'Day', 'Day', 'Hour', 'Hour'.
    ''' </summary>
    Public varCustomValue1 As Integer = 1
    Public varCustomValue2 As Integer = -1
    Public varCustomValue3 As Integer = 1
    Public varCustomValue4 As Integer = -1
    Public varCustomValueRange1 As String = "Day"
    Public varCustomValueRange2 As String = "Day"
    Public varCustomValueRange3 As String = "Hour"
    Public varCustomValueRange4 As String = "Hour"

    ''' <summary>
    ''' The fields from here on are restored in two ways. The flags L_showDate through L_btnAlert
    ''' are compared with the exact text 'True'. Most of the others are converted implicitly from
    ''' the trimmed text, as described in ReadFile.
    ''' </summary>
    Public L_showDate As Boolean = True
    Public L_receiptNo As Boolean = True
    Public L_Contact As Boolean = True
    ''' <summary>
    ''' Unlike L_Contact, this flag is restored by implicit String-to-Boolean conversion. That
    ''' conversion accepts 'True'/'False' in any case and numeric text, and throws on any other
    ''' text.
    ''' </summary>
    Public L_Contact_ReadOnly As Boolean = False

    Public L_Contact_Search As Boolean = True
    Public L_table As Boolean = True
    Public L_tableFontSize As Integer = 12

    Public L_Pax As Boolean = True
    Public L_OpenedBy As Boolean = True
    Public L_OpenedByFontSize As Integer = 12

    Public L_Currency As Boolean = True
    Public L_PosStatus As Boolean = True
    Public L_SplitPay As Boolean = True
    Public L_AdvanceSearch As Boolean = True
    Public L_pager As Boolean = False
    Public L_Template As Boolean = False

    Public L_searchItem As Boolean = True
    Public L_stickyCursor As Boolean = False
    Public L_scanTextBox As Boolean = True
    Public L_scanTextBox2 As Boolean = False
    Public L_topMenu As Boolean = True
    Public L_topMenuStrip As Boolean = True

    Public L_btnLocker As Boolean = True
    Public L_btnLayout As Boolean = True
    Public L_btnAlert As Boolean = True
    Public L_btnPriceChecker As Boolean = True
    Public L_btnPaymentDetail As Boolean = True

    ''' <summary>
    ''' L_splitPOS and L_splitItems are read through Val, so unreadable text gives 0 instead of an
    ''' error. L_splitFrontButtons uses implicit conversion and throws on non-numeric text.
    ''' </summary>
    Public L_splitPOS As Integer = 652
    Public L_splitItems As Integer = 287
    Public L_splitFrontButtons As Integer = 266
    Public L_frontRoundUp As Boolean = True
    Public L_frontTendered As Boolean = True
    Public L_frontChange As Boolean = True
    Public L_frontExtraDisc As Boolean = False
    Public L_frontOrder As Boolean = True
    Public L_frontOther As Boolean = True
    Public L_frontExact As Boolean = True
    Public L_frontExactTxt As String = "Exact"
    Public L_frontCash As Boolean = True
    Public L_frontLocTimeSlotInfo As Boolean = False
    Public L_btnOrderKioskInfo As Boolean = False
    Public L_btnTransRemarkTop As Boolean = False
    Public L_txtTransRemarkTop As String = "Transaction Remark"
    Public L_tabReceipt As Boolean = True
    Public L_tabDate As Boolean = True
    Public L_tabOther As Boolean = True
    Public L_tabAttach As Boolean = True
    Public L_tabVehicle As Boolean = True
    Public L_tabPet As Boolean = True
    Public L_memberInfo As Boolean = True

    Public L_webcam As Boolean = False
    Public L_chkOrder As Boolean = False
    Public L_set As Boolean = True
    Public L_keyboard As Boolean = True
    Public L_editGrid As Boolean = True
    Public L_itemFontSize As Integer = 12
    ''' <summary>
    ''' These window placement values default to -1 and are read through Val. A name missing from
    ''' the file keeps -1, and unreadable text becomes 0.
    ''' </summary>
    Public Q_num_pos_x As Integer = -1
    Public Q_num_pos_y As Integer = -1
    Public Q_num_win_state As Integer = -1
    Public Q_num_win_width As Integer = -1
    Public Q_num_win_height As Integer = -1
    ''' <summary>
    ''' These values are restored by implicit String-to-Integer conversion. Text such as '238'
    ''' works, and non-numeric text throws InvalidCastException out of ReadFile.
    ''' </summary>
    Public optionSplitter As Integer = 164
    Public optionButtonSplitter As Integer = 238
    Public optionMaximize As Boolean = False
    ''' <summary>
    ''' This size and position group is saved and restored the same way as optionSplitter. It
    ''' defaults to 600 by 600 at 0,0.
    ''' </summary>
    Public memberShipInfoHeight As Integer = 600
    Public memberShipInfoWidth As Integer = 600
    Public memberShipInfoX As Integer = 0
    Public memberShipInfoY As Integer = 0

    ''' <summary>
    ''' ReadFile uses this instance to obtain the text it parses. saveSetting_Adhoc works with a
    ''' local instance of its own.
    ''' </summary>
    Private dessetting As New WelsalixTripleDes
    ''' <summary>
    ''' Set only by the constructor. Both saving and reloading use this path.
    ''' </summary>
    Private generalInterfaceFileloc As String = ""

    ''' <summary>
    ''' Builds one string holding every persisted setting in the fixed order below, e.g.
    ''' 'varTransInfoPrintItem=True:-SvarTransInfoFullItem=True:-S...'. ReadFile matches by name, so
    ''' the order of pairs does not matter. A newly persisted field needs both a line here and a
    ''' matching branch in ReadFile.
    ''' </summary>
    Public Sub saveSetting_Adhoc()
        Dim textholder As String
        ' This FileInfo is taken before writing so the old file can be removed once the new
        ' content is in the temp file. FileInfo.Delete does nothing when the file is absent, so a
        ' first save also works.
        Dim saveFile As New IO.FileInfo(generalInterfaceFileloc)

        ' This local instance serves this save only and hides the class-level dessetting, which
        ' ReadFile keeps using.
        Dim dessetting As New WelsalixTripleDes
        ' The first pair has no leading ':-S' and every later pair is prefixed with it, so
        ' splitting on ':-S' yields exactly one piece per pair.
        textholder = "varTransInfoPrintItem=" & varTransInfoPrintItem.ToString

        textholder = textholder & ":-S" & "varTransInfoFullItem=" & varTransInfoFullItem.ToString
        textholder = textholder & ":-S" & "varTransInfoDefault=" & varTransInfoDefault.ToString
        textholder = textholder & ":-S" & "varTransInfoPrintA4=" & varTransInfoPrintA4.ToString
        textholder = textholder & ":-S" & "varTransInfo80mm=" & varTransInfo80mm.ToString
        textholder = textholder & ":-S" & "varTransInfoItemSticker=" & varTransInfoItemSticker.ToString
        textholder = textholder & ":-S" & "varTransInfoCategory=" & varTransInfoCategory.ToString
        textholder = textholder & ":-S" & "varTransInfoSplitPay=" & varTransInfoSplitPay.ToString
        textholder = textholder & ":-S" & "varTransInfoDrawer=" & varTransInfoDrawer.ToString
        textholder = textholder & ":-S" & "varTransInfoContinue=" & varTransInfoContinue.ToString
        textholder = textholder & ":-S" & "varTransInfoEmail=" & varTransInfoEmail.ToString
        ' Strings are written as they are, with no escaping. A value containing ':-S' would be cut
        ' into separate pieces on the next read, and leading or trailing spaces are lost because
        ' ReadFile trims values.
        textholder = textholder & ":-S" & "varTransInfoKeyBind=" & varTransInfoKeyBind.ToString
        textholder = textholder & ":-S" & "varTransInfoShowEmailSMS=" & varTransInfoShowEmailSMS.ToString

        textholder = textholder & ":-S" & "varServiceHistoryColSqc=" & varServiceHistoryColSqc.ToString

        textholder = textholder & ":-S" & "varCustomValue1=" & varCustomValue1.ToString
        textholder = textholder & ":-S" & "varCustomValue2=" & varCustomValue2.ToString
        textholder = textholder & ":-S" & "varCustomValue3=" & varCustomValue3.ToString
        textholder = textholder & ":-S" & "varCustomValue4=" & varCustomValue4.ToString
        textholder = textholder & ":-S" & "varCustomValueRange1=" & varCustomValueRange1.ToString
        textholder = textholder & ":-S" & "varCustomValueRange2=" & varCustomValueRange2.ToString
        textholder = textholder & ":-S" & "varCustomValueRange3=" & varCustomValueRange3.ToString
        textholder = textholder & ":-S" & "varCustomValueRange4=" & varCustomValueRange4.ToString


        textholder = textholder & ":-S" & "varReceiptListColSqc=" & varReceiptListColSqc.ToString

        ' Boolean.ToString writes 'True' or 'False', which is exactly the text the exact-match
        ' branches in ReadFile compare against, so these flags round-trip unchanged.
        textholder = textholder & ":-S" & "L_showDate=" & L_showDate.ToString
        textholder = textholder & ":-S" & "L_receiptNo=" & L_receiptNo.ToString
        textholder = textholder & ":-S" & "L_Contact=" & L_Contact.ToString
        textholder = textholder & ":-S" & "L_table=" & L_table.ToString
        textholder = textholder & ":-S" & "L_Pax=" & L_Pax.ToString
        textholder = textholder & ":-S" & "L_OpenedBy=" & L_OpenedBy.ToString

        textholder = textholder & ":-S" & "L_Currency=" & L_Currency.ToString
        textholder = textholder & ":-S" & "L_PosStatus=" & L_PosStatus.ToString
        textholder = textholder & ":-S" & "L_SplitPay=" & L_SplitPay.ToString
        textholder = textholder & ":-S" & "L_AdvanceSearch=" & L_AdvanceSearch.ToString

        textholder = textholder & ":-S" & "L_searchItem=" & L_searchItem.ToString
        textholder = textholder & ":-S" & "L_scanTextBox=" & L_scanTextBox.ToString
        textholder = textholder & ":-S" & "L_topMenu=" & L_topMenu.ToString

        textholder = textholder & ":-S" & "L_btnLocker=" & L_btnLocker.ToString
        textholder = textholder & ":-S" & "L_btnLayout=" & L_btnLayout.ToString
        textholder = textholder & ":-S" & "L_btnAlert=" & L_btnAlert.ToString

        ' Integers are written as plain digits, e.g. 652 or -1, which both Val and implicit
        ' conversion read back to the same value.
        textholder = textholder & ":-S" & "L_splitPOS=" & L_splitPOS.ToString
        textholder = textholder & ":-S" & "L_splitItems=" & L_splitItems.ToString
        textholder = textholder & ":-S" & "L_splitFrontButtons=" & L_splitFrontButtons.ToString
        textholder = textholder & ":-S" & "L_frontRoundUp=" & L_frontRoundUp.ToString
        textholder = textholder & ":-S" & "L_frontTendered=" & L_frontTendered.ToString
        textholder = textholder & ":-S" & "L_frontChange=" & L_frontChange.ToString


        textholder = textholder & ":-S" & "L_tabReceipt=" & L_tabReceipt.ToString
        textholder = textholder & ":-S" & "L_tabDate=" & L_tabDate.ToString
        textholder = textholder & ":-S" & "L_tabOther=" & L_tabOther.ToString
        textholder = textholder & ":-S" & "L_tabAttach=" & L_tabAttach.ToString
        textholder = textholder & ":-S" & "L_tabVehicle=" & L_tabVehicle.ToString
        textholder = textholder & ":-S" & "L_tabPet=" & L_tabPet.ToString

        textholder = textholder & ":-S" & "L_memberInfo=" & L_memberInfo.ToString

        textholder = textholder & ":-S" & "L_topMenuStrip=" & L_topMenuStrip.ToString

        textholder = textholder & ":-S" & "L_webcam=" & L_webcam.ToString

        textholder = textholder & ":-S" & "L_frontExtraDisc=" & L_frontExtraDisc.ToString
        textholder = textholder & ":-S" & "optionSplitter=" & optionSplitter.ToString
        textholder = textholder & ":-S" & "optionButtonSplitter=" & optionButtonSplitter.ToString


        textholder = textholder & ":-S" & "L_frontOrder=" & L_frontOrder.ToString
        textholder = textholder & ":-S" & "L_frontOther=" & L_frontOther.ToString
        textholder = textholder & ":-S" & "L_frontExact=" & L_frontExact.ToString
        textholder = textholder & ":-S" & "L_frontCash=" & L_frontCash.ToString

        textholder = textholder & ":-S" & "L_chkOrder=" & L_chkOrder.ToString
        textholder = textholder & ":-S" & "L_btnOrderKioskInfo=" & L_btnOrderKioskInfo.ToString
        textholder = textholder & ":-S" & "L_btnTransRemarkTop=" & L_btnTransRemarkTop.ToString
        textholder = textholder & ":-S" & "L_txtTransRemarkTop=" & L_txtTransRemarkTop.ToString
        textholder = textholder & ":-S" & "L_pager=" & L_pager.ToString

        textholder = textholder & ":-S" & "L_set=" & L_set.ToString
        textholder = textholder & ":-S" & "L_keyboard=" & L_keyboard.ToString

        textholder = textholder & ":-S" & "Q_num_pos_x=" & Q_num_pos_x.ToString
        textholder = textholder & ":-S" & "Q_num_pos_y=" & Q_num_pos_y.ToString
        textholder = textholder & ":-S" & "Q_num_win_state=" & Q_num_win_state.ToString
        textholder = textholder & ":-S" & "Q_num_win_width=" & Q_num_win_width.ToString
        textholder = textholder & ":-S" & "Q_num_win_height=" & Q_num_win_height.ToString

        textholder = textholder & ":-S" & "L_Contact_ReadOnly=" & L_Contact_ReadOnly.ToString
        textholder = textholder & ":-S" & "L_scanTextBox2=" & L_scanTextBox2.ToString
        textholder = textholder & ":-S" & "L_btnPriceChecker=" & L_btnPriceChecker.ToString
        textholder = textholder & ":-S" & "L_btnPaymentDetail=" & L_btnPaymentDetail.ToString
        textholder = textholder & ":-S" & "L_Contact_Search=" & L_Contact_Search.ToString
        textholder = textholder & ":-S" & "L_editGrid=" & L_editGrid.ToString
        textholder = textholder & ":-S" & "L_stickyCursor=" & L_stickyCursor.ToString
        textholder = textholder & ":-S" & "L_tableFontSize=" & L_tableFontSize.ToString

        textholder = textholder & ":-S" & "L_OpenedByFontSize=" & L_OpenedByFontSize.ToString

        textholder = textholder & ":-S" & "optionMaximize=" & optionMaximize.ToString

        textholder = textholder & ":-S" & "L_itemFontSize=" & L_itemFontSize.ToString

        textholder = textholder & ":-S" & "memberShipInfoHeight=" & memberShipInfoHeight.ToString
        textholder = textholder & ":-S" & "memberShipInfoWidth=" & memberShipInfoWidth.ToString
        textholder = textholder & ":-S" & "memberShipInfoX=" & memberShipInfoX.ToString
        textholder = textholder & ":-S" & "memberShipInfoY=" & memberShipInfoY.ToString

        textholder = textholder & ":-S" & "L_frontExactTxt=" & L_frontExactTxt.ToString
        textholder = textholder & ":-S" & "L_Template=" & L_Template.ToString

        ' The new content goes to the target path with '.tmp' appended, so path P becomes P.tmp. A
        ' failure in Encrypt or in writing therefore leaves the existing file untouched.
        Dim saveToTemplocation As String = generalInterfaceFileloc & ".tmp"
        Try
            ' Encrypt runs before SaveToFile, and both are inside the Try, so either failure
            ' reaches the message box before anything is deleted.
            dessetting.SaveToFile(dessetting.Encrypt(textholder), saveToTemplocation)
            ' The old file is removed only after the temp file has been written. The CopyTo below
            ' is called without overwrite, so it would throw if the target still existed.
            saveFile.Delete()

            Dim newFile As New IO.FileInfo(saveToTemplocation)
            ' If this copy fails, the old file is already gone, but the temp file still holds the
            ' new settings because the Delete on the next line is skipped.
            newFile.CopyTo(generalInterfaceFileloc)
            newFile.Delete()
        Catch ex As Exception
            ' Reports the failure with the exception text and returns without reloading. The
            ' fields keep their in-memory values.
            clsTopMostMessageBox.Show("", "Save interface failed: " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Reloads from disk so the fields reflect what was actually stored, e.g. string values
        ' come back trimmed. This call is outside the Try, so a conversion error here propagates
        ' to the caller.
        ReadFile(generalInterfaceFileloc)
    End Sub

    ''' <summary>
    ''' Parses the settings file at generalAvoip into the fields, and a missing file leaves every
    ''' field unchanged. Fields are only overwritten, never reset, so a name absent from the file
    ''' keeps its current value. If a name appears twice, the later pair wins because pairs are
    ''' applied in file order.
    ''' </summary>
    Public Sub ReadFile(ByVal generalAvoip As String)
        If System.IO.File.Exists(generalAvoip) Then
            Dim arrGeneralCompany() As String
            Dim arrGeneralCompany2() As String
            Dim tempString As String = ""
            Dim allTextNoKey, singleText As String
            ' dessetting.ReadFile supplies the text to parse. That text must be in the
            ' ':-S'-joined name=value form that saveSetting_Adhoc builds before Encrypt.
            ' tempString is passed in and not used again here.
            allTextNoKey = dessetting.ReadFile(generalAvoip, tempString)
            ' Empty text yields a single empty piece. Its empty name matches no branch, so nothing
            ' changes.
            arrGeneralCompany = Split(allTextNoKey, ":-S")
            For Each singleText In arrGeneralCompany
                ' The limit of 2 splits only at the first '=', so a value containing '=' stays
                ' whole, e.g. 'L_txtTransRemarkTop=a=b' gives the value 'a=b'. A piece with no '='
                ' yields a one-element array. If its name matches a branch, reading index 1 throws
                ' IndexOutOfRangeException.
                arrGeneralCompany2 = Split(singleText, "=", 2)
                ' Names are trimmed and compared case-sensitively with the literals below. A name
                ' that matches none of them falls through every branch and is ignored.
                Dim settingName As String = arrGeneralCompany2(0).ToString.Trim
                If settingName = "varTransInfoPrintItem" Then
                    ' CBool accepts 'True'/'False' in any case and numeric text, where non-zero
                    ' means True, and throws InvalidCastException on anything else. The exception
                    ' is not caught here, so it ends the loop with the earlier pairs already
                    ' applied.
                    varTransInfoPrintItem = CBool(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varTransInfoFullItem" Then
                    varTransInfoFullItem = CBool(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varTransInfoDefault" Then
                    varTransInfoDefault = CBool(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varTransInfoPrintA4" Then
                    varTransInfoPrintA4 = CBool(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varTransInfo80mm" Then
                    varTransInfo80mm = CBool(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varTransInfoItemSticker" Then
                    varTransInfoItemSticker = CBool(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varTransInfoCategory" Then
                    varTransInfoCategory = CBool(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varTransInfoSplitPay" Then
                    varTransInfoSplitPay = CBool(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varTransInfoDrawer" Then
                    varTransInfoDrawer = CBool(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varTransInfoContinue" Then
                    varTransInfoContinue = CBool(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varTransInfoEmail" Then
                    varTransInfoEmail = CBool(arrGeneralCompany2(1).ToString.Trim)


                ElseIf settingName = "varServiceHistoryColSqc" Then
                    varServiceHistoryColSqc = arrGeneralCompany2(1).ToString.Trim


                ElseIf settingName = "varCustomValue1" Then
                    ' CInt rounds fractional text to the nearest even integer, e.g. '2.5' gives 2
                    ' and '3.5' gives 4. It throws InvalidCastException on non-numeric text.
                    varCustomValue1 = CInt(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varCustomValue2" Then
                    varCustomValue2 = CInt(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varCustomValue3" Then
                    varCustomValue3 = CInt(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varCustomValue4" Then
                    varCustomValue4 = CInt(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "varCustomValueRange1" Then
                    varCustomValueRange1 = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "varCustomValueRange2" Then
                    varCustomValueRange2 = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "varCustomValueRange3" Then
                    varCustomValueRange3 = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "varCustomValueRange4" Then
                    varCustomValueRange4 = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "varReceiptListColSqc" Then
                    varReceiptListColSqc = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_showDate" Then
                    ' This is an exact, case-sensitive match on 'True'. This branch and the
                    ' similar ones down to L_btnAlert never throw; any other text, such as 'true'
                    ' or '', sets the flag to False.
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_showDate = True
                    Else
                        L_showDate = False
                    End If

                ElseIf settingName = "L_receiptNo" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_receiptNo = True
                    Else
                        L_receiptNo = False
                    End If

                ElseIf settingName = "L_Contact" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_Contact = True
                    Else
                        L_Contact = False
                    End If
                ElseIf settingName = "L_table" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_table = True
                    Else
                        L_table = False
                    End If
                ElseIf settingName = "L_Pax" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_Pax = True
                    Else
                        L_Pax = False
                    End If
                ElseIf settingName = "L_OpenedBy" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_OpenedBy = True
                    Else
                        L_OpenedBy = False
                    End If
                ElseIf settingName = "L_Currency" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_Currency = True
                    Else
                        L_Currency = False
                    End If
                ElseIf settingName = "L_PosStatus" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_PosStatus = True
                    Else
                        L_PosStatus = False
                    End If

                ElseIf settingName = "L_SplitPay" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_SplitPay = True
                    Else
                        L_SplitPay = False
                    End If

                ElseIf settingName = "L_AdvanceSearch" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_AdvanceSearch = True
                    Else
                        L_AdvanceSearch = False
                    End If
                ElseIf settingName = "L_searchItem" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_searchItem = True
                    Else
                        L_searchItem = False
                    End If
                ElseIf settingName = "L_scanTextBox" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_scanTextBox = True
                    Else
                        L_scanTextBox = False
                    End If
                ElseIf settingName = "L_topMenu" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_topMenu = True
                    Else
                        L_topMenu = False
                    End If

                ElseIf settingName = "L_btnLocker" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_btnLocker = True
                    Else
                        L_btnLocker = False
                    End If
                ElseIf settingName = "L_btnLayout" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_btnLayout = True
                    Else
                        L_btnLayout = False
                    End If
                ElseIf settingName = "L_btnAlert" Then
                    If arrGeneralCompany2(1).ToString.Trim = "True" Then
                        L_btnAlert = True
                    Else
                        L_btnAlert = False
                    End If
                ElseIf settingName = "L_splitPOS" Then
                    ' Val reads the leading number and ignores the rest, so '652' gives 652,
                    ' '652px' gives 652 and 'abc' gives 0. The Double it returns is converted to
                    ' Integer on assignment. No Trim is needed here because Val skips spaces
                    ' itself.
                    L_splitPOS = Val(arrGeneralCompany2(1))
                ElseIf settingName = "L_splitItems" Then
                    L_splitItems = Val(arrGeneralCompany2(1))
                ElseIf settingName = "L_splitFrontButtons" Then
                    ' From here, most values are assigned as trimmed strings and converted
                    ' implicitly to the field's type. Boolean fields accept 'True'/'False' in any
                    ' case or numbers, Integer fields accept numeric text, and anything else
                    ' throws InvalidCastException out of ReadFile.
                    L_splitFrontButtons = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_frontRoundUp" Then
                    L_frontRoundUp = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_frontTendered" Then
                    L_frontTendered = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_frontChange" Then
                    L_frontChange = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_tabReceipt" Then
                    L_tabReceipt = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_tabDate" Then
                    L_tabDate = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_tabOther" Then
                    L_tabOther = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_tabAttach" Then
                    L_tabAttach = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_tabVehicle" Then
                    L_tabVehicle = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_tabPet" Then
                    L_tabPet = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_memberInfo" Then
                    L_memberInfo = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_topMenuStrip" Then
                    L_topMenuStrip = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_webcam" Then
                    L_webcam = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_frontExtraDisc" Then
                    L_frontExtraDisc = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "optionSplitter" Then
                    optionSplitter = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "optionButtonSplitter" Then
                    optionButtonSplitter = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_frontOrder" Then
                    L_frontOrder = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_frontOther" Then
                    L_frontOther = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_frontExact" Then
                    L_frontExact = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_frontCash" Then
                    L_frontCash = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_chkOrder" Then
                    L_chkOrder = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_btnOrderKioskInfo" Then
                    L_btnOrderKioskInfo = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_btnTransRemarkTop" Then
                    L_btnTransRemarkTop = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_txtTransRemarkTop" Then
                    L_txtTransRemarkTop = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_pager" Then
                    L_pager = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_set" Then
                    L_set = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_keyboard" Then
                    L_keyboard = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "varTransInfoKeyBind" Then
                    varTransInfoKeyBind = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "varTransInfoShowEmailSMS" Then
                    varTransInfoShowEmailSMS = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "Q_num_pos_x" Then
                    ' Here Val works on the trimmed value. '-1' gives -1, so the default written
                    ' by saveSetting_Adhoc survives the round trip.
                    Q_num_pos_x = Val(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "Q_num_pos_y" Then
                    Q_num_pos_y = Val(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "Q_num_win_state" Then
                    Q_num_win_state = Val(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "Q_num_win_width" Then
                    Q_num_win_width = Val(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "Q_num_win_height" Then
                    Q_num_win_height = Val(arrGeneralCompany2(1).ToString.Trim)
                ElseIf settingName = "L_Contact_ReadOnly" Then
                    L_Contact_ReadOnly = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_scanTextBox2" Then
                    L_scanTextBox2 = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_btnPriceChecker" Then
                    L_btnPriceChecker = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_btnPaymentDetail" Then
                    L_btnPaymentDetail = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_Contact_Search" Then
                    L_Contact_Search = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_editGrid" Then
                    L_editGrid = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_stickyCursor" Then
                    L_stickyCursor = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_tableFontSize" Then
                    L_tableFontSize = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_OpenedByFontSize" Then
                    L_OpenedByFontSize = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "optionMaximize" Then
                    optionMaximize = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "L_itemFontSize" Then
                    L_itemFontSize = arrGeneralCompany2(1).ToString.Trim

                ElseIf settingName = "memberShipInfoHeight" Then
                    memberShipInfoHeight = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "memberShipInfoWidth" Then
                    memberShipInfoWidth = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "memberShipInfoX" Then
                    memberShipInfoX = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "memberShipInfoY" Then
                    memberShipInfoY = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_frontExactTxt" Then
                    L_frontExactTxt = arrGeneralCompany2(1).ToString.Trim
                ElseIf settingName = "L_Template" Then
                    L_Template = arrGeneralCompany2(1).ToString.Trim

                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Stores the path that saveSetting_Adhoc and ReadFile both use. When the file is absent, the
    ''' fields keep their declared defaults, and the first successful saveSetting_Adhoc creates the
    ''' file through CopyTo. Any conversion exception from ReadFile propagates out of the
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal generalInterfaceFileloc_ As String)
        generalInterfaceFileloc = generalInterfaceFileloc_
        ' ReadFile repeats this existence check, so this test only skips the call when there is no
        ' file.
        If System.IO.File.Exists(generalInterfaceFileloc) Then
            ReadFile(generalInterfaceFileloc)
        End If
    End Sub


End Class
