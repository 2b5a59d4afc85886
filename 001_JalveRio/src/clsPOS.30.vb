' Declares a structure matching the Win32 LASTINPUTINFO layout, so it can be passed to native
' code.
Imports JalveRio.modGlobals
Imports ixlavel.Email
Imports DevExpress.XtraPrinting
Imports ixlavel
Imports DevExpress.XtraReports.UI
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Data.OleDb
Imports CommonTools

Partial Public Class clsPOS
    ''' <summary>
    ''' Sequential layout keeps the field order as declared, which native marshaling depends on.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Structure LASTINPUTINFO
        ''' <summary>
        ''' Win32 expects the caller to set this to the structure size, 8 bytes, before passing the
        ''' structure.
        ''' </summary>
        Public cbSize As UInteger
        Public dwTime As UInteger
    End Structure
End Class
