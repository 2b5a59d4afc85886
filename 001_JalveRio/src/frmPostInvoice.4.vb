' Exports simplified invoices from two grids into an accounting server through late-bound objects.
' It logs in when needed, then turns each header-grid row into a new sales invoice document. Every
' detail-grid row becomes a line on that invoice once its item code and GL account are found on
' the server. After each invoice is saved, the posuuid values of its lines go to updatePosted. The
' first unknown item or account stops the whole run.
Imports ixlavel
Imports System.Data.Sql
Imports System.Data.SqlClient
Partial Public Class frmPostInvoice
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Invoices saved before an unknown item or account is met stay saved and marked, because the
    ''' abort only skips saving the invoice being built.
    ''' </summary>
    Private Sub postSimplifiedInvoice(ByVal position As Integer)
        Dim SQLApp
        Dim username As String
        Dim password As String
        Dim DBPath As String
        Dim DBName As String
        Dim accServer As Object
        Dim masterTable As Object
        Dim detailTable As Object
        Dim itemTable As Object
        Dim accountTable As Object

        ' Credentials and database location come from the settings held in WELSALIXAdmin3x.
        accServer = Me.CreateSQLAccServer
        username = WELSALIXAdmin3x.varSQLAccUsername
        password = WELSALIXAdmin3x.varSQLAccPassword
        DBPath = WELSALIXAdmin3x.varSQLAccDBPath
        DBName = WELSALIXAdmin3x.varSQLAccDBName
        ' Login is polled once a second, up to 30 times, so the wait is at most about 30 seconds.
        ' A login exception only shows a message, and the IsLogin check below then skips all
        ' posting.
        If Not accServer.IsLogin Then
            Try
                accServer.Login(username, password, DBPath, DBName)
                Dim i As Integer
                i = 0
                Do
                    Threading.Thread.Sleep(1000)
                    i += 1
                Loop While Not accServer.IsLogin And i < 30
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        If accServer.IsLogin Then
            ' Objects are looked up by name at run time. Header fields go to MainDataSet and
            ' invoice lines go to cdsDocDetail.
            SQLApp = accServer.BizObjects.Find("SL_IV")
            masterTable = SQLApp.DataSets.Find("MainDataSet")
            detailTable = SQLApp.DataSets.Find("cdsDocDetail")

            ' The item and GL account objects are used only to confirm that the codes in the
            ' detail grid exist.
            itemTable = accServer.BizObjects.Find("ST_ITEM")
            accountTable = accServer.BizObjects.Find("GL_ACC")
            Dim SQLCounter As Integer
            Dim uuidColArray As String()
            For SQLCounter = 0 To dgwSimplifiedMain.Rows.Count - 1
                ' New starts a fresh, empty document for each header row, so earlier invoices'
                ' fields do not carry over.
                SQLApp.[New]()

                masterTable.FindField("DOCKEY").value = dgwSimplifiedMain.Item("DOCKEY", SQLCounter).Value
                ' The document number is a fixed literal here rather than a value from the grid.
                masterTable.FindField("DOCNO").value = "<<New>>"
                masterTable.FindField("DOCDATE").value = dgwSimplifiedMain.Item("DOCDATE", SQLCounter).Value
                masterTable.FindField("POSTDATE").value = dgwSimplifiedMain.Item("POSTDATE", SQLCounter).Value
                ' Customer code and company name come from configured defaults, so every invoice
                ' gets the same ones.
                masterTable.FindField("CODE").value = WELSALIXAdmin3x.varSQLAccDefaultGLDebit
                masterTable.FindField("COMPANYNAME").value = WELSALIXAdmin3x.varSQLAccDefaultCompany
                masterTable.FindField("TERMS").value = dgwSimplifiedMain.Item("TERMS", SQLCounter).Value
                masterTable.FindField("DESCRIPTION").value = dgwSimplifiedMain.Item("DESCRIPTION", SQLCounter).Value
                masterTable.FindField("CANCELLED").value = dgwSimplifiedMain.Item("CANCELLED", SQLCounter).Value
                masterTable.FindField("DOCAMT").value = dgwSimplifiedMain.Item("DOCAMT", SQLCounter).Value
                masterTable.FindField("D_AMOUNT").value = dgwSimplifiedMain.Item("D_AMOUNT", SQLCounter).Value
                masterTable.FindField("TRANSFERABLE").value = dgwSimplifiedMain.Item("TRANSFERABLE", SQLCounter).Value
                masterTable.FindField("UPDATECOUNT").value = dgwSimplifiedMain.Item("UPDATECOUNT", SQLCounter).Value
                masterTable.FindField("PRINTCOUNT").value = dgwSimplifiedMain.Item("PRINTCOUNT", SQLCounter).Value
                masterTable.FindField("CHANGED").value = dgwSimplifiedMain.Item("CHANGED", SQLCounter).Value
                masterTable.FindField("TAXDATE").value = dgwSimplifiedMain.Item("TAXDATE", SQLCounter).Value
                ' The posuuid list is cleared for each invoice, so updatePosted receives only the
                ' lines gathered while building this document.
                uuidColArray = Nothing
                Call ld.Showloading()
                For SQLCounter2 As Integer = 0 To dgwSimplifiedDtl.Rows.Count - 1
                    ld.display = "Uploading item " & SQLCounter2 + 1 & " of " & dgwSimplifiedDtl.Rows.Count
                    Dim percentComp As Integer
                    ' With 3 detail rows, progress reads 33, 66 and then 100 for the last row.
                    percentComp = (Math.Floor(((SQLCounter2 + 1) * 100) / dgwSimplifiedDtl.Rows.Count))
                    If dgwSimplifiedDtl.Rows.Count = SQLCounter2 + 1 Then
                        percentComp = 100
                    End If
                    ld.ValueProgBetween1to100 = percentComp
                    Dim itemCodeVar As Object
                    Dim itemCodeString As Object
                    itemCodeVar = dgwSimplifiedDtl.Item("ITEMCODE", SQLCounter2).Value
                    ' An empty result from the lookup is treated as "not found" by the check
                    ' below.
                    itemCodeString = itemTable.FindKeyByRef("CODE", itemCodeVar).ToString

                    Dim accCodeVar As Object
                    Dim accCodeString As Object
                    accCodeVar = dgwSimplifiedDtl.Item("ACCOUNT", SQLCounter2).Value
                    accCodeString = accountTable.FindKeyByRef("CODE", accCodeVar).ToString
                    If itemCodeString <> "" And accCodeString <> "" Then
                        detailTable.Append()
                        ' Each line gets a distinct negative key from its grid position: the first
                        ' row gives -1 and the third gives -3.
                        detailTable.FindField("DTLKEY").value = ((SQLCounter2 + 1) * -1).ToString
                        detailTable.FindField("DOCKEY").value = dgwSimplifiedDtl.Item("DOCKEY", SQLCounter2).Value
                        detailTable.FindField("SEQ").value = dgwSimplifiedDtl.Item("SEQ", SQLCounter2).Value
                        detailTable.FindField("ITEMCODE").value = dgwSimplifiedDtl.Item("ITEMCODE", SQLCounter2).Value
                        detailTable.FindField("DESCRIPTION").value = dgwSimplifiedDtl.Item("DESCRIPTION", SQLCounter2).Value
                        detailTable.FindField("DESCRIPTION2").value = dgwSimplifiedDtl.Item("DESCRIPTION2", SQLCounter2).Value
                        detailTable.FindField("QTY").value = dgwSimplifiedDtl.Item("QTY", SQLCounter2).Value
                        detailTable.FindField("UNITPRICE").value = dgwSimplifiedDtl.Item("UNITPRICE", SQLCounter2).Value
                        detailTable.FindField("TAX").value = dgwSimplifiedDtl.Item("TAX", SQLCounter2).Value
                        detailTable.FindField("TAXINCLUSIVE").value = dgwSimplifiedDtl.Item("TAXINCLUSIVE", SQLCounter2).Value
                        detailTable.FindField("AMOUNT").value = dgwSimplifiedDtl.Item("AMOUNT", SQLCounter2).Value
                        detailTable.FindField("TAXAMT").value = dgwSimplifiedDtl.Item("TAXAMT", SQLCounter2).Value
                        detailTable.FindField("ACCOUNT").value = dgwSimplifiedDtl.Item("ACCOUNT", SQLCounter2).Value
                        detailTable.FindField("PRINTABLE").value = dgwSimplifiedDtl.Item("PRINTABLE", SQLCounter2).Value
                        detailTable.FindField("TRANSFERABLE").value = dgwSimplifiedDtl.Item("TRANSFERABLE", SQLCounter2).Value
                        detailTable.FindField("CHANGED").value = dgwSimplifiedDtl.Item("CHANGED", SQLCounter2).Value
                        ' A posuuid is recorded only after its line has been posted to the detail
                        ' dataset.
                        detailTable.Post
                        arrayAdd(uuidColArray, CStr(dgwSimplifiedDtl.Item("posuuid", SQLCounter2).Value))
                    Else
                        ' The document is closed without Save, so the invoice under construction
                        ' is discarded. The loading display is stopped before the message appears.
                        SQLApp.close
                        SQLApp = Nothing
                        accServer = Nothing
                        ld.running = False
                        If itemCodeString = "" Then
                            MsgBox("Export Failed. Item '" & dgwSimplifiedDtl.Item("ITEMCODE", SQLCounter2).Value & "' Not Found.")
                            Exit Sub
                        ElseIf accCodeString = "" Then
                            MsgBox("Export Failed. GL Account '" & dgwSimplifiedDtl.Item("ACCOUNT", SQLCounter2).Value & "' Not Found.")
                            Exit Sub
                        End If
                        Exit Sub
                    End If

                Next
                ' The loading display is stopped before saving, once all detail rows have been
                ' appended.
                ld.running = False
                ' Save comes before updatePosted, so an exception from Save leaves this invoice's
                ' lines unmarked.
                SQLApp.Save
                updatePosted(uuidColArray)
            Next
            ' The document and server references are released only after every header row has been
            ' processed.
            SQLApp.close
            SQLApp = Nothing
            accServer = Nothing
        End If
    End Sub
End Class
