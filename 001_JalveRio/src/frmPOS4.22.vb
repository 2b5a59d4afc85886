' Handles the POS form's toolbar buttons that show extra receipt details. The attachment, job
' sheet, pets, vehicle and pickup buttons all use one pattern: look up a named panel under
' panelReceiptProp, flip its visibility if it exists, or otherwise call that panel's builder
' method. The checker button checks the shared expired flag before opening the item scanner as a
' modal dialog.
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing

Imports ReportingCLOUD.Viewer
Imports ixlavel.prn
Imports JalveRio.modPOSReceiptPrinter


Imports JalveRio.modGlobals
Imports DevExpress.XtraScheduler
Imports ixlavel.data.parameter
Imports ixlavel.data
Imports JalveRio.search
Imports ixlavel

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    Private Sub btnAttachment_Click(sender As Object, e As EventArgs) Handles btnAttachment.Click
        Dim c() As Control
        Dim p As Panel

        ' Passing True searches nested child controls too, so the panel is found even inside
        ' another container; only the first match is used.
        c = panelReceiptProp.Controls.Find("pAttach", True)

        If c.Length > 0 Then

            p = c(0)
            ' Toggling Visible keeps the existing panel and whatever was entered in it, rather
            ' than rebuilding it on each click.
            If p.Visible Then
                p.Visible = False
            Else
                p.Visible = True
            End If
        Else
            ' This runs only when no control named pAttach exists under panelReceiptProp, such as
            ' on the first click; later clicks just flip visibility.
            panelAttachment()
        End If
    End Sub

    Private Sub btnJobSheets_Click(sender As Object, e As EventArgs) Handles btnJobSheets.Click
        Dim c() As Control
        Dim p As Panel

        c = panelReceiptProp.Controls.Find("pJobSheet", True)

        If c.Length > 0 Then

            p = c(0)
            If p.Visible Then
                p.Visible = False
            Else
                p.Visible = True
            End If
        Else
            panelJobSheet()
        End If

    End Sub

    Private Sub btnPets_Click(sender As Object, e As EventArgs) Handles btnPets.Click
        Dim c() As Control
        Dim p As Panel

        c = panelReceiptProp.Controls.Find("pPets", True)

        If c.Length > 0 Then

            p = c(0)
            If p.Visible Then
                p.Visible = False
            Else
                p.Visible = True
            End If
        Else
            panelPets()
        End If

    End Sub

    Private Sub btnVehicle_Click(sender As Object, e As EventArgs) Handles btnVehicle.Click
        Dim c() As Control
        Dim p As Panel

        c = panelReceiptProp.Controls.Find("pVehicle", True)

        If c.Length > 0 Then

            p = c(0)
            If p.Visible Then
                p.Visible = False
            Else
                p.Visible = True
            End If
        Else
            panelVehicle()
        End If

    End Sub

    Private Sub btnChecker_Click(sender As Object, e As EventArgs) Handles btnChecker.Click
        ' When expired is True, the message is shown and the scanner is not opened.
        If expired Then
            MsgBox("Your online account may be expired")
            Exit Sub
        Else
            ' ShowDialog blocks this handler until the scanner form closes.
            frmItemScanner3x.ShowDialog()
        End If
    End Sub

    Private Sub btnPickup_Click(sender As Object, e As EventArgs) Handles btnPickup.Click
        Dim c() As Control
        Dim p As Panel

        ' This uses the same toggle-or-build pattern, keyed on the pDate panel.
        c = panelReceiptProp.Controls.Find("pDate", True)

        If c.Length > 0 Then

            p = c(0)
            If p.Visible Then
                p.Visible = False
            Else
                p.Visible = True
            End If
        Else

            panelDate()
        End If

    End Sub

    Private Sub btnKeyboard_Click(sender As Object, e As EventArgs) Handles btnKeyboard.Click

    End Sub

End Class
