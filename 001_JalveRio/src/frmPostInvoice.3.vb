' Exports the rows of the simplified-invoice grids to an external accounting server through
' late-bound objects. postSimplifiedInvoice logs in with the stored admin settings and opens the
' sales invoice business object with its master and detail datasets. For each main grid row it
' fills the master, appends the detail rows whose item and GL account lookups succeed, and saves.
' After each save, the posuuid values of the appended detail rows are passed to updatePosted. A
' failed lookup closes the session and ends the export with a message.
Imports DevExpress.XtraGrid.Views.Base
Imports JalveRio.WELSALIXAdmin3x
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Repository
Imports JalveRio.LiveSync3x
Imports System.Data.SQLite
Imports System.Threading
Imports Ionic.Zip
Imports System.Security.Cryptography

Partial Public Class frmPostInvoice
    Inherits Form

    ''' <summary>
    ''' Nothing happens when the main grid is empty. Every server object is typed Object, so each
    ''' member call is resolved at run time and a misspelt member only fails when that line runs.
    ''' </summary>
    Private Sub postSimplifiedInvoice()
        If dgwSimplifiedMain.Rows.Count > 0 Then
            Dim vComp As Object = CreateSQLAccServer()
            Dim username As String = WELSALIXAdmin3x.varSQLAccUsername
            Dim password As String = WELSALIXAdmin3x.varSQLAccPassword
            Dim dbpath As String = WELSALIXAdmin3x.varSQLAccDBPath
            Dim dbname As String = WELSALIXAdmin3x.varSQLAccDBName

            ' The loop polls IsLogin once a second, up to 30 times (about 30 seconds), instead of
            ' relying on Login alone. If Login throws, the error is shown, IsLogin stays false,
            ' and the export is skipped with no further message.
            If Not vComp.IsLogin Then
                Try
                    vComp.Login(username, password, dbpath, dbname)
                    Dim loginEntry As Integer = 0

                    Do
                        Threading.Thread.Sleep(1000)

                        loginEntry = loginEntry + 1
                    Loop While Not vComp.IsLogin And loginEntry < 30
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

            If vComp.IsLogin Then


                Dim vSLR As Object
                Dim vPDA As Object
                Dim vCDS As Object
                Dim vItem As Object
                Dim vAccCll As Object

                ' vPDA and vCDS are datasets of the same vSLR object, so the master fields and
                ' detail lines go into whichever document vSLR.New most recently opened.
                vSLR = vComp.BizObjects.Find("SL_IV")
                vPDA = vSLR.DataSets.Find("MainDataSet")
                vCDS = vSLR.DataSets.Find("cdsDocDetail")

                ' These two objects are used only for lookups, to confirm that each detail row's
                ' item code and GL account exist before the row is appended.
                vItem = vComp.BizObjects.Find("ST_ITEM")
                vAccCll = vComp.BizObjects.Find("GL_ACC")

                Dim i As Integer
                For i = 0 To dgwSimplifiedMain.Rows.Count - 1
                    vSLR.[New]()

                    'main-data
                    vPDA.FindField("DOCKEY").value = dgwSimplifiedMain.Item("DOCKEY", i).Value
                    ' The document number is the literal passed here rather than a grid value.
                    vPDA.FindField("DOCNO").value = "<<New>>"
                    vPDA.FindField("DOCDATE").value = dgwSimplifiedMain.Item("DOCDATE", i).Value
                    vPDA.FindField("POSTDATE").value = dgwSimplifiedMain.Item("POSTDATE", i).Value
                    ' CODE and COMPANYNAME come from the admin defaults, so every invoice in the
                    ' batch gets the same values whatever the grid holds.
                    vPDA.FindField("CODE").value = WELSALIXAdmin3x.varSQLAccDefaultGLDebit
                    vPDA.FindField("COMPANYNAME").value = WELSALIXAdmin3x.varSQLAccDefaultCompany
                    vPDA.FindField("TERMS").value = dgwSimplifiedMain.Item("TERMS", i).Value
                    vPDA.FindField("DESCRIPTION").value = dgwSimplifiedMain.Item("DESCRIPTION", i).Value
                    vPDA.FindField("CANCELLED").value = dgwSimplifiedMain.Item("CANCELLED", i).Value
                    vPDA.FindField("DOCAMT").value = dgwSimplifiedMain.Item("DOCAMT", i).Value
                    vPDA.FindField("D_AMOUNT").value = dgwSimplifiedMain.Item("D_AMOUNT", i).Value
                    vPDA.FindField("TRANSFERABLE").value = dgwSimplifiedMain.Item("TRANSFERABLE", i).Value
                    vPDA.FindField("UPDATECOUNT").value = dgwSimplifiedMain.Item("UPDATECOUNT", i).Value
                    vPDA.FindField("PRINTCOUNT").value = dgwSimplifiedMain.Item("PRINTCOUNT", i).Value
                    vPDA.FindField("CHANGED").value = dgwSimplifiedMain.Item("CHANGED", i).Value
                    vPDA.FindField("TAXDATE").value = dgwSimplifiedMain.Item("TAXDATE", i).Value

                    ' Holds posuuid values only for detail rows actually posted into this
                    ' document. It starts as Nothing and arrayAdd grows it.
                    Dim array_posuuid() As String = Nothing
                    ld.Showloading()

                    'child-data
                    For c = 0 To dgwSimplifiedDtl.Rows.Count - 1
                        ld.display = "Uploading item " & c + 1 & " of " & dgwSimplifiedDtl.Rows.Count

                        ' Integer percentage of detail rows processed. For example, 4 rows give
                        ' 25, 50, 75, and then 100, with the last row pinned to 100.
                        Dim pval As Integer = Math.Floor(((c + 1) * 100) / dgwSimplifiedDtl.Rows.Count)
                        If dgwSimplifiedDtl.Rows.Count = c + 1 Then
                            pval = 100
                        End If
                        ld.ValueProgBetween1to100 = pval

                        Dim ITEMCODE As Object = dgwSimplifiedDtl.Item("ITEMCODE", c).Value
                        ' The lookup result is turned into a string, and an empty string is
                        ' treated as code not found.
                        Dim GET_ITEMCODE As Object = vItem.FindKeyByRef("CODE", ITEMCODE).ToString
                        Dim ACCOUNT As Object = dgwSimplifiedDtl.Item("ACCOUNT", c).Value
                        Dim GET_ACCOUNT As Object = vAccCll.FindKeyByRef("CODE", ACCOUNT).ToString
                        ' Both lookups must succeed for the row to be appended. Otherwise the
                        ' whole export stops at this row.
                        If GET_ITEMCODE <> "" And GET_ACCOUNT <> "" Then
                            vCDS.Append

                            ' Each detail line gets a distinct negative key based on its position.
                            ' The first row gets -1 and the third gets -3.
                            vCDS.FindField("DTLKEY").value = ((c + 1) * -1).ToString
                            vCDS.FindField("DOCKEY").value = dgwSimplifiedDtl.Item("DOCKEY", c).Value
                            vCDS.FindField("SEQ").value = dgwSimplifiedDtl.Item("SEQ", c).Value
                            vCDS.FindField("ITEMCODE").value = dgwSimplifiedDtl.Item("ITEMCODE", c).Value
                            vCDS.FindField("DESCRIPTION").value = dgwSimplifiedDtl.Item("DESCRIPTION", c).Value
                            vCDS.FindField("DESCRIPTION2").value = dgwSimplifiedDtl.Item("DESCRIPTION2", c).Value
                            vCDS.FindField("QTY").value = dgwSimplifiedDtl.Item("QTY", c).Value
                            vCDS.FindField("UNITPRICE").value = dgwSimplifiedDtl.Item("UNITPRICE", c).Value
                            vCDS.FindField("TAX").value = dgwSimplifiedDtl.Item("TAX", c).Value
                            vCDS.FindField("TAXINCLUSIVE").value = dgwSimplifiedDtl.Item("TAXINCLUSIVE", c).Value
                            vCDS.FindField("AMOUNT").value = dgwSimplifiedDtl.Item("AMOUNT", c).Value
                            vCDS.FindField("TAXAMT").value = dgwSimplifiedDtl.Item("TAXAMT", c).Value
                            vCDS.FindField("ACCOUNT").value = dgwSimplifiedDtl.Item("ACCOUNT", c).Value
                            vCDS.FindField("PRINTABLE").value = dgwSimplifiedDtl.Item("PRINTABLE", c).Value
                            vCDS.FindField("TRANSFERABLE").value = dgwSimplifiedDtl.Item("TRANSFERABLE", c).Value
                            vCDS.FindField("CHANGED").value = dgwSimplifiedDtl.Item("CHANGED", c).Value

                            vCDS.Post()

                            arrayAdd(array_posuuid, dgwSimplifiedDtl.Item("posuuid", c).Value)

                        Else
                            ' The session is dropped without calling Save for the current
                            ' document. Documents saved in earlier main-row iterations, and their
                            ' updatePosted calls, are not undone.
                            vSLR.close
                            vSLR = Nothing
                            vComp = Nothing

                            ld.running = False

                            If GET_ITEMCODE = "" Then
                                MsgBox("Export Failed. Item '" & dgwSimplifiedDtl.Item("ITEMCODE", c).Value & "' Not Found.")
                                Exit Sub
                            ElseIf GET_ACCOUNT = "" Then
                                MsgBox("Export Failed. GL Account '" & dgwSimplifiedDtl.Item("ACCOUNT", c).Value & "' Not Found.")
                                Exit Sub
                            End If
                            Exit Sub
                        End If
                    Next

                    ld.running = False
                    ' Save comes before updatePosted, so grid rows are marked only after Save
                    ' returns without throwing.
                    vSLR.Save()

                    updatePosted(array_posuuid)
                Next

                ' This is reached only after every main row has been saved. The session is then
                ' closed and the references are released.
                MsgBox("Simplified Invoice Exported Successfully.", MsgBoxStyle.Information)
                vSLR.close
                vSLR = Nothing
                vComp = Nothing
            End If
        End If
    End Sub
End Class
