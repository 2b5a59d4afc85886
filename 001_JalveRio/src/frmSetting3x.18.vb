' Builds the Ipay88 terminal settings page inside the right-hand panel of `container`. It clears
' that panel, then creates a checkbox, IP and port fields, a default-port hint and a Save button.
' The checkbox and fields are prefilled from `modGlobals.WELSALIXAdmin3x`. Each control is placed
' relative to the one above it, and its events are hooked to the class's handlers, with
' `Ipay88_save` on the button.
Imports System.ComponentModel
Imports JalveRio.BMOAPI
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports Ionic.Zip
Imports MySql.Data.MySqlClient
Imports System.Management
Imports Winscp
Imports Tamir.SharpSSH
Imports Microsoft.Win32

Partial Public Class frmSetting3x
    Inherits Form

#Region "§7 Custom function"

    Private Sub Ipay88_Terminal()
        ' Clearing first means opening this page again replaces the previous page's controls
        ' instead of stacking new ones over them.
        container.Panel2.Controls.Clear()
        Dim btnSave As New Button
        Dim lblIP As New Label
        Dim txtIP As New TextBox
        Dim lblPort As New Label
        Dim txtPort As New TextBox
        Dim lblDefaultPort As New Label

        ' One width serves labels and fields alike, so the value column always starts at X 10 +
        ' 180 = 190.
        Dim textwidth = 180

        Dim chkDefaultTerminal As New CheckBox

        With chkDefaultTerminal
            .Name = "chkDefaultTerminal"

            ' The box is ticked only when the stored default is exactly "ipay88terminal"; any
            ' other value, including empty, leaves it unticked.
            If modGlobals.WELSALIXAdmin3x.defaultPaymentTerminal = "ipay88terminal" Then
                .Checked = True
            Else
                .Checked = False
            End If
            .Location = New Point(10, 20)
            .Text = "Use Ipay88 Terminal as default."
            .Width = textwidth
            AddHandler .CheckedChanged, AddressOf chkServerCheckedChanged
        End With

        With lblIP
            .Name = "lblIP"
            .Text = "IP Address"
            ' Each row sits 5 pixels below the bottom of the row above, so the layout follows the
            ' controls' actual heights.
            .Location = New Point(chkDefaultTerminal.Location.X, chkDefaultTerminal.Location.Y + chkDefaultTerminal.Height + 5)
            .Width = textwidth
        End With

        With txtIP
            .Name = "txtip"
            .Text = modGlobals.WELSALIXAdmin3x.defaultPaymentTerminalIP
            .Location = New Point(lblIP.Location.X + lblIP.Width, lblIP.Location.Y)
            .Width = textwidth
            AddHandler .TextChanged, AddressOf txtIP_TextChanged
        End With

        With lblPort
            .Name = "lblPort"
            .Text = "Port"
            .Location = New Point(lblIP.Location.X, lblIP.Location.Y + lblIP.Height + 5)
            .Width = textwidth
        End With

        With txtPort
            .Name = "txtport"
            .Text = modGlobals.WELSALIXAdmin3x.defaultPaymentTerminalPort
            .Location = New Point(lblPort.Location.X + lblPort.Width, lblPort.Location.Y)
            .Width = textwidth
            AddHandler .TextChanged, AddressOf TextChanged_1
        End With

        With lblDefaultPort
            .Name = "lblPortDefault"
            .Text = "(Default: 9527)"
            ' The hint goes right of the port box at X 10 + 180 + 180 = 370. Its Y uses the same
            ' formula as `lblPort`, so it stays on the port row.
            .Location = New Point(lblPort.Location.X + lblPort.Width + txtPort.Width, lblIP.Location.Y + lblIP.Height + 5)
            .Width = textwidth
        End With

        With btnSave
            .Name = "btnSave"
            .Text = "Save"
            .Width = 80
            .Height = 40
            ' The button sits one row below the port row, at the left margin of X 10.
            .Location = New Point(lblPort.Location.X, lblPort.Location.Y + lblPort.Height + 5)
            AddHandler .Click, AddressOf Ipay88_save
        End With

        With container.Panel2.Controls
            .Add(chkDefaultTerminal)
            .Add(lblIP)
            .Add(txtIP)
            .Add(lblPort)
            .Add(txtPort)
            .Add(lblDefaultPort)
            .Add(btnSave)
        End With
    End Sub

#End Region

#Region "§9 Designer generated"

#End Region

End Class
