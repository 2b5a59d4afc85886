' Declares the designer-side half of the job sheet form, with its constructor, its disposal, and
' fields for the chosen customer and job, the printer settings and drawing state.
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraReports.UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOptoJobSheet
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public customeruuid As String = ""
    Public customerName As String = ""
    ''' <summary>
    ''' Read once when the form is created, so reassigning the global setting later does not change
    ''' this field.
    ''' </summary>
    Dim jobSheetPrinter As Printing.PrinterSettings = modGlobals.WELSALIXAdmin3x.varJobSheetPrinterSetting
    Public selectedjobuuid As String
    Public optoJobSheetProp As clsOptoJobSheetProperties

    Dim _StartDraw As Boolean = False
    ''' <summary>
    ''' Nullable, so having no previous point can be told apart from a point at the origin.
    ''' </summary>
    Dim _Previous As System.Nullable(Of System.Drawing.Point) = Nothing

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures the base form is disposed even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
