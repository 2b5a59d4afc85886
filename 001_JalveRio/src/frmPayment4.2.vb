' Holds the payment form's constructor, its disposal logic and per-instance state: loading flags,
' tendered cash, Alipay polling counters and an output byte buffer.
Imports DevExpress.XtraEditors
Imports DPUruNet
Imports System.Net.WebSockets
Imports System.Runtime.InteropServices
Partial Public Class frmPayment4
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim loadingPaymentType As Boolean = False
    Dim loadingVoucherCat As Boolean = False
    Dim loadingVoucherItem As Boolean = False
    Dim tenderedCash As Double = 0

    Dim alipayQueryInterval As Integer = 10
    Dim alipayQueryCurrent As Integer = 0
    Dim alipayposuuid As String = ""

    Public returnPaymentType As String = ""

    ''' <summary>
    ''' VB array bounds are inclusive, so this allocates 10241 bytes, indexes 0 through 10240.
    ''' </summary>
    Dim mOutData(10240) As Byte

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is still disposed even when disposing the component
            ' list throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
