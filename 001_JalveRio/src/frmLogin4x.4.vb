' Runs the login form's auto-login countdown and its fingerprint login. A timer updates the cancel
' button's caption each tick and clicks the login button when the count runs out, but it stops
' early if the cancel button is disabled or a frmPOS25x form is already open. For fingerprints,
' Init must run first: it creates the capture object and registers this form as its event handler,
' and only then can StartCapture and StopCapture do anything. Process draws each sample, extracts
' verification features and matches them against fp_col and then fp_col2, leaving the matched key
' in fp_verified_adminuuid. A test button runs a series of calls with fixed arguments and then
' takes a CCTV snapshot.
Imports CommonTools
Imports System.IO
Imports MySql.Data.MySqlClient
Imports DPFP
Imports DPFP.Capture
Imports DPFP.Processing
Imports DPFP.Verification
Imports Microsoft.Win32.TaskScheduler
Imports ixlavel.WelsalixOnline

Partial Public Class frmLogin4x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    ''' <summary>
    ''' Resets the counter to 10 so that restarting the timer begins a full countdown again.
    ''' </summary>
    Private Sub btnCancelAutoLogin_Click(sender As Object, e As EventArgs) Handles btnCancelAutoLogin.Click
        tmAutoLogin.Stop()
        autoLoginTimer = 10
        btnCancelAutoLogin.Text = "Auto Login Stopped"
    End Sub
    ''' <summary>
    ''' The caption shows the value before it is decremented, so starting from 10 the ticks show 10
    ''' down to 1. The next tick finds 0, resets the counter to 10 and clicks login, which is the
    ''' eleventh tick.
    ''' </summary>
    Private Sub tmAutoLogin_Tick(sender As Object, e As EventArgs) Handles tmAutoLogin.Tick
        ' A disabled cancel button ends the countdown without logging in.
        If btnCancelAutoLogin.Enabled = False Then
            tmAutoLogin.Stop()
            Exit Sub
        End If

        ' Once any frmPOS25x instance is open, the countdown ends without clicking login.
        For Each pr As Form In Application.OpenForms
            If TypeOf pr Is frmPOS25x Then
                tmAutoLogin.Stop()
                Exit Sub
            End If
        Next

        If autoLoginTimer = 0 Then
            autoLoginTimer = 10
            btnCancelAutoLogin.Text = "Cancel Auto Login (" & autoLoginTimer.ToString & ")"
            tmAutoLogin.Stop()
            ' The timer is stopped before the click, so it cannot fire again while the login
            ' handler runs.
            btnLogin.PerformClick()
        Else
            btnCancelAutoLogin.Text = "Cancel Auto Login (" & autoLoginTimer.ToString & ")"
            autoLoginTimer = autoLoginTimer - 1
        End If

    End Sub


    ''' <summary>
    ''' fp_verified_adminuuid ends as the key of the first template that verifies, or "" if none
    ''' does. fp_col2 is searched only when fp_col gives no match, and a match there greets the user
    ''' with a top-most message box instead of a report.
    ''' </summary>
    Protected Overridable Sub Process(ByVal Sample As DPFP.Sample)
        ' Draw fingerprint sample image.
        DrawPicture(ConvertSampleToBitmap(Sample))

        ' Process the sample and create a feature set for the verification purpose.
        Dim feature As DPFP.FeatureSet = ExtractFeatures(Sample, DPFP.Processing.DataPurpose.Verification)

        ' Check quality of the sample and start verification if it's good
        If Not feature Is Nothing Then
            For Each pr As KeyValuePair(Of String, Template) In fp_col
                Dim result As New DPFP.Verification.Verification.Result()
                Verificator.Verify(feature, pr.Value, result)
                ' UpdateStatus has an empty body, so the achieved FAR is not used.
                UpdateStatus(result.FARAchieved)
                If result.Verified Then
                    MakeReport("The fingerprint was VERIFIED.")
                    fp_verified_adminuuid = pr.Key
                    ' The match is stored before the lookup, so a failing user-code lookup is
                    ' swallowed and the verified key stays set.
                    Try
                        Dim s As String = WELSALIXAdmin3x_local.getUserCode_Table(pr.Key)
                        If WELSALIXAdmin3x.varKioskMode <> "kiosk" Then
                            MakeReport("Welcome " & s & ".")
                        End If

                    Catch ex As Exception

                    End Try

                    ' Stops at the first match, so later templates cannot replace the key.
                    Exit For
                Else
                    ' Clearing on each miss keeps a key from an earlier scan from surviving; "" is
                    ' the no-match marker tested below.
                    fp_verified_adminuuid = ""
                End If
            Next

            'second
            If fp_verified_adminuuid = "" Then
                For Each pr As KeyValuePair(Of String, Template) In fp_col2
                    Dim result As New DPFP.Verification.Verification.Result()
                    Verificator.Verify(feature, pr.Value, result)
                    UpdateStatus(result.FARAchieved)
                    If result.Verified Then
                        MakeReport("The fingerprint was VERIFIED.")
                        fp_verified_adminuuid = pr.Key
                        Try
                            Dim s As String = WELSALIXAdmin3x_local.getUserCode_Table(pr.Key)
                            If WELSALIXAdmin3x.varKioskMode <> "kiosk" Then
                                clsTopMostMessageBox.Show("", "Welcome " & s, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            End If

                        Catch ex As Exception

                        End Try

                        Exit For
                    Else
                        fp_verified_adminuuid = ""
                    End If
                Next

            End If

            ' Reported only after both collections have failed.
            If fp_verified_adminuuid = "" Then
                MakeReport("The fingerprint was NOT VERIFIED.")
            End If
        End If
    End Sub

    Protected Sub UpdateStatus(ByVal FAR As Integer)

    End Sub

    Protected Sub DrawPicture(ByVal bmp As Object)
        ' Invoke runs _DrawPicture synchronously on the thread that owns the form, so picFP is
        ' only touched from that thread.
        Me.Invoke(New FunctionCall(AddressOf _DrawPicture), New Object() {bmp})
    End Sub
    Private Sub _DrawPicture(ByVal bmp As Object)
        ' New Bitmap(image, size) scales the sample to the picture box's current size.
        Me.picFP.Image = New Bitmap(bmp, picFP.Size)    ' fit the image into the picture box
    End Sub


    Protected Function ExtractFeatures(ByVal Sample As DPFP.Sample, ByVal Purpose As DPFP.Processing.DataPurpose) As DPFP.FeatureSet
        Dim Extractor As DPFP.Processing.FeatureExtraction = New DPFP.Processing.FeatureExtraction()   ' Create a feature extractor
        Dim feedback As CaptureFeedback = CaptureFeedback.None
        Dim features As New FeatureSet()

        Extractor.CreateFeatureSet(Sample, Purpose, feedback, features)
        ' Any feedback other than Good discards the feature set.
        If feedback = CaptureFeedback.Good Then _
            Return features Else Return Nothing
    End Function

    Public Sub StartCapture()
        ' Does nothing until Init has created Capturer, and a failure to start is shown as a
        ' prompt instead of being raised.
        If Not Capturer Is Nothing Then
            Try
                Capturer.StartCapture()
                SetPrompt("Using the fingerprint reader, scan your fingerprint.")
            Catch ex As Exception
                SetPrompt("Can't initiate capture!")
            End Try
        End If
    End Sub

    Protected Sub StopCapture()
        If Not Capturer Is Nothing Then
            Try
                Capturer.StopCapture()
            Catch ex As Exception
                SetPrompt("Can't terminate capture!")
            End Try
        End If
    End Sub

    Protected Overridable Sub Init()
        ' Returning early keeps repeated calls from creating a second capture object.
        If Not Capturer Is Nothing Then Return
        Try
            Capturer = New DPFP.Capture.Capture()                   ' Create a capture operation.

            If Not Capturer Is Nothing Then
                ' Capture events are routed to this form's DPFP.Capture.EventHandler
                ' implementation.
                Capturer.EventHandler = Me
            Else
                SetPrompt("Can't initiate capture operation!")
            End If
        Catch ex As Exception
            ' After a failure Capturer stays Nothing, so StartCapture and StopCapture have no
            ' effect.
            MessageBox.Show("Can't initiate capture operation!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Calls each method in turn with fixed sample arguments, shows the result of a Split, and then
    ''' takes a CCTV snapshot.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim x As New clsTcpAPI3x
        x.downloadqnumber_hist()
        x.getTCPCallReport("getVehicleReportSalesByVehicle", "1900-01-01 00:00:00", "1900-01-01 00:00:00", "", "", "", "")
        x.getReceiptDetailviaPosUUID("02542904-a1c6-4887-8fb9-0ad41d58cbed")
        x.vehiclephototest("(^v^)(^v^)2022-01-01 00:00:00(^v^)2022-12-01 00:00:00(^v^)1")
        parseDateTime("7/29/2022 2:27:19 PM", "1949-01-01 00:00:01")
        x.pos_btnCashClick("~~0~~~~0~~a27dcf67-c171-4067-a2db-1d1734cd1e50~~REC-209~~~~0~~54ba57ad-7521-4572-8e30-414ec7bd9151(^v^)1.0~~0.0~~0~~1(^h^)3da1dc01-319a-4e45-98ac-55d684531cfe~~3.00~~1.0~~Roti Canai~~0.00~~~~c6ea9fef-648d-11ec-b41c-c81f66cd03af~~~~~~~~~~~~Example 3~~Egg Add%3A 1.00%2C Egg Add%3A 1.00~~a92062bf-45c5-4834-94d0-a8063dc12b7b|~|a92062bf-45c5-4834-94d0-a8063dc12b7b~~~~~~6.00~~~~~~0~~46093fc8-5dae-458a-b4de-c22fbcd1cec7~~unit~~2022-06-28 14:53:51~~Percentage~~6.00~~taxcodeuuid~~1900-01-01 00:00:00~~0~~0~~0~~False~~46093fc8-5dae-458a-b4de-c22fbcd1cec7~~1~~0~~0~~0~~~~54ba57ad-7521-4572-8e30-414ec7bd9151~~0~~6.00~~0~~0.0")
        x.getTCPCallReport("getVehicleReportNotServiced", "2022-07-18 00:00:00", "1900-01-01 00:00:00", "", "", "", "")
        x.testsavecontacthistorytask()
        x.getItemListSimple("", "", "")
        x.getReceiptList("2022-07-18 00:00:00", "2022-07-18 00:00:00", "", "")

        x.populateMembershipCategory()
        x.populateMembershipCategoryDiscount("")
        x.populateCategoryInitial(False)
        x.populateCategorySub("ffed8f81-0853-44b1-9c77-ec50c602dbf5")
        x.getContactList("", "", "")

        x.stockCountList()

        x.getCategory()

        Dim myString As String = "~~~~~~~~~~~~~~~~~~~~~~~~~~kiosk-1"

        Dim myArray() As String

        ' Use Split method.
        myArray = Split(myString, "~~")
        MsgBox(myArray.GetLength(0).ToString)

        MsgBox(myArray(13).ToString)


        ' Without a CCTV model set, no snapshot is attempted.
        If WELSALIXAdmin3x.varCCTVModel = "" Then
            MessageBox.Show("Please select a supported CCTV Model")
            Exit Sub
        End If

        If Not System.IO.Directory.Exists(SettingLoc & "\\receipt_snapshot\\") Then
            System.IO.Directory.CreateDirectory(SettingLoc & "\\receipt_snapshot\\")
        End If

        Dim cctv1 As New clsCCTV
        ' Model, credentials and IP come from the stored settings, while the remaining arguments
        ' are fixed.
        cctv1.Snapshot(WELSALIXAdmin3x.varCCTVModel, WELSALIXAdmin3x.varCCTVAdminUn, WELSALIXAdmin3x.varCCTVAdminPwd, WELSALIXAdmin3x.varCCTVIP, "12343", "camall", "c:\welsalix\receipt_snapshot\")

    End Sub
End Class
