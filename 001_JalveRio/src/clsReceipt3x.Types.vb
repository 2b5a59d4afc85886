Partial Public Class clsReceipt3x

    ''' <summary>
    ''' How a receipt was paid, as the payment form fills it and saveReceipt stores it in
    ''' pos_payment. Strings start as Nothing and amounts as 0.
    ''' </summary>
    Public Structure recptPayment
        Public payment_type As String
        Public payment_type_name As String
        Public cc_no As String
        Public card_type As String
        Public bank_name As String
        Public check_no As String
        Public cc_expiration As String
        Public cc_amount As Double
        Public cc_service_percent As Double
        Public cc_service_amount As Double
        Public cc_trace_no As String
        Public cc_approval_code As String
        Public allowance_customeruuid As String
        Public room_no As String
        Public privilege_card As String
        Public other_percent As Double
        Public other_amount As Double
        Public ipay88_refno As String
        Public ipay88_transid As String
    End Structure

    ''' <summary>
    ''' Collects the on-hand changes of an updated receipt and writes them to the on-hand cache on
    ''' a thread of its own.
    ''' </summary>
    Public Class th_updateReceipt
        Public var_onHand_Cache As ixlavel.onHandCacheList()

        Public Sub th_receipt_saveonHand()
            Dim onHandWorker As New th_onHandQty
            onHandWorker.string_onHand_tmp = var_onHand_Cache
            onHandWorker.startThread()
        End Sub

        Public Class th_onHandQty
            Public string_onHand_tmp As ixlavel.onHandCacheList()

            Public Sub startThread()
                If string_onHand_tmp Is Nothing OrElse string_onHand_tmp.Length = 0 Then Exit Sub
                Try
                    invItem_dll.updateOnHandCache(string_onHand_tmp)
                Catch ex As Exception
                End Try
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' The on-hand changes of a saved receipt; updateOnHandCache writes them on its own thread.
    ''' </summary>
    Public Class onHandCacheTask
        Public allmsg As ixlavel.onHandCacheList()

        Public Sub updateOnHandCache()
            If allmsg Is Nothing OrElse allmsg.Length = 0 Then Exit Sub
            Try
                invItem_dll.updateOnHandCache(allmsg)
            Catch ex As Exception
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' The on-hand changes gathered while a receipt is saved; procDo writes them to the cache.
    ''' </summary>
    Public Class tmpObjectA
        Public onhandParam As ixlavel.onHandCacheList()

        Public Sub procDo()
            Dim procObj As New initOnHandCache
            procObj.tmpParam = onhandParam
            procObj.procDo()
        End Sub

        Public Class initOnHandCache
            Public tmpParam As ixlavel.onHandCacheList()

            Public Sub procDo()
                If tmpParam Is Nothing OrElse tmpParam.Length = 0 Then Exit Sub
                Try
                    invItem_dll.updateOnHandCache(tmpParam)
                Catch ex As Exception
                End Try
            End Sub
        End Class
    End Class

End Class
