' Builds two settings pages on demand in the second panel of container: one for vehicle receipt
' printing and one for job sheet printing. Each method first empties that panel and creates fresh
' controls. It then seeds them from values held on WELSALIXAdmin3x, stacks them top to bottom and
' attaches change and click handlers before adding them. Because each call replaces the panel's
' contents, only one page shows at a time. Calling a method again rebuilds its page from the
' current WELSALIXAdmin3x values.
Imports System.Windows.Forms
Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    Private Sub Vehicles()
        ' Clearing first stops the vehicle page from landing on top of controls left by whichever
        ' page was shown before.
        container.Panel2.Controls.Clear()

        Dim chkPrintCarSumm As New CheckBox
        Dim chkPrintCarDtl As New CheckBox
        Dim btnSave As New Button

        ' One width shared by the checkboxes so they line up as a column of equal size.
        Dim chkWidth As Integer = 250

        With chkPrintCarSumm
            .Name = "chkPrintCarSumm"
            .Text = "Receipt print vehicle summary"
            .Width = chkWidth
            ' Checked is set before the handler is attached, so loading the stored value does not
            ' raise CheckedChanged.
            .Checked = WELSALIXAdmin3x.varPrintCarSumm

            .Location = New Point(20, 20)
            AddHandler .CheckedChanged, AddressOf chkPrintCarSumm_CheckedChanged
        End With

        With chkPrintCarDtl
            .Name = "chkPrintCarDtl"
            .Text = "Receipt print vehicle details"
            .Width = chkWidth
            .Checked = WELSALIXAdmin3x.varPrintCarDtl

            ' Each control sits directly below the previous one at the same X, with Y plus the
            ' previous height; for a checkbox of height h this gives (20, 20 + h), so the controls
            ' touch with no gap.
            .Location = New Point(chkPrintCarSumm.Location.X, chkPrintCarSumm.Location.Y + chkPrintCarSumm.Height)
            AddHandler .CheckedChanged, AddressOf chkPrintCarDtl_CheckedChanged
        End With

        With btnSave
            .Name = "btnSave"
            .Text = "Save"
            .Width = 80
            .Height = 40

            .Location = New Point(chkPrintCarDtl.Location.X, chkPrintCarDtl.Location.Y + chkPrintCarDtl.Height)
            AddHandler .Click, AddressOf btnSaveVehicles_Click
        End With

        container.Panel2.Controls.Add(chkPrintCarSumm)
        container.Panel2.Controls.Add(chkPrintCarDtl)
        container.Panel2.Controls.Add(btnSave)

    End Sub

    Private Sub JobSheet()
        ' Follows the Vehicles pattern, with a label and text box for the custom label text placed
        ' above the Save button.
        container.Panel2.Controls.Clear()

        Dim chkPrintJobSumm As New CheckBox
        Dim chkPrintJobDtl As New CheckBox
        Dim lblcustomlabelname As New Label
        Dim txtJobSheetNPDText As New TextBox
        Dim btnSave As New Button

        Dim chkWidth As Integer = 250

        With chkPrintJobSumm
            .Name = "chkPrintJobSumm"
            .Text = "Receipt print jobsheet summary"
            .Width = chkWidth
            .Checked = WELSALIXAdmin3x.varPrintJobSumm

            .Location = New Point(20, 20)
            AddHandler .CheckedChanged, AddressOf chkPrintJobSumm_CheckedChanged
        End With

        With chkPrintJobDtl
            .Name = "chkPrintJobDtl"
            .Text = "Receipt print jobsheet details"
            .Width = chkWidth
            .Checked = WELSALIXAdmin3x.varPrintJobDtl

            .Location = New Point(chkPrintJobSumm.Location.X, chkPrintJobSumm.Location.Y + chkPrintJobSumm.Height)
            AddHandler .CheckedChanged, AddressOf chkPrintJobDtl_CheckedChanged
        End With

        With lblcustomlabelname
            .Name = "lblcustomlabelname"
            .Text = "Custom Label Name"
            .Width = chkWidth

            .Location = New Point(chkPrintJobDtl.Location.X, chkPrintJobDtl.Location.Y + chkPrintJobDtl.Height)
        End With

        With txtJobSheetNPDText
            .Name = "txtJobSheetNPDText"
            ' Text is filled before TextChanged is hooked up, so the initial load does not fire
            ' that handler.
            .Text = WELSALIXAdmin3x.varJobSheetNPDText
            .Width = chkWidth

            .Location = New Point(lblcustomlabelname.Location.X, lblcustomlabelname.Location.Y + lblcustomlabelname.Height)
            AddHandler .TextChanged, AddressOf txtJobSheetNPDText_TextChanged
        End With

        With btnSave
            .Name = "btnSave"
            .Text = "Save"
            .Width = 80
            .Height = 40

            .Location = New Point(txtJobSheetNPDText.Location.X, txtJobSheetNPDText.Location.Y + txtJobSheetNPDText.Height)
            AddHandler .Click, AddressOf btnSaveJobSheet_Click
        End With

        container.Panel2.Controls.Add(chkPrintJobSumm)
        container.Panel2.Controls.Add(chkPrintJobDtl)
        container.Panel2.Controls.Add(lblcustomlabelname)
        container.Panel2.Controls.Add(txtJobSheetNPDText)
        container.Panel2.Controls.Add(btnSave)

    End Sub

End Class
