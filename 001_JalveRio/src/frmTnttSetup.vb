''' <summary>
''' Form that shows the stored sheet settings on load and writes them back on Save. One clsTntt
''' instance, built from generalTnttSetting, carries the values both ways: readSetting fills its
''' fields before the controls read them, and saveSetting runs after the controls set them.
''' </summary>
Public Class frmTnttSetup
    Dim tnttcls As clsTntt
    Public Sub New()
        tnttcls = New clsTntt(generalTnttSetting)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub


    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        tnttcls.varTnttAccountNo = txtAccountNo.Text
        tnttcls.varTnttSenderAddress = txtSenderAddress.Text
        ' Numeric settings are kept as text with one decimal place, so 21 becomes "21.0".
        tnttcls.varTnttPaperHeight = nuPaperHeight.Value.ToString("0.0")
        tnttcls.varTnttPaperWidth = nuPaperWidth.Value.ToString("0.0")
        tnttcls.varTnttMarginTop = nuMarginTop.Value.ToString("0.0")
        tnttcls.varTnttMarginLeft = nuMarginLeft.Value.ToString("0.0")

        tnttcls.saveSetting()
        MsgBox("Setting saved")
    End Sub

    Private Sub frmTnttSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost

        tnttcls.readSetting()
        txtAccountNo.Text = tnttcls.varTnttAccountNo
        txtSenderAddress.Text = tnttcls.varTnttSenderAddress
        ' Val reads the leading number from the stored text, so "21.0" gives 21.
        nuPaperHeight.Value = Val(tnttcls.varTnttPaperHeight)
        nuPaperWidth.Value = Val(tnttcls.varTnttPaperWidth)
        nuMarginTop.Value = Val(tnttcls.varTnttMarginTop)
        nuMarginLeft.Value = Val(tnttcls.varTnttMarginLeft)
    End Sub
End Class
