Namespace NSDD_Ctrl

    ''' <summary>ヘッダー of the Gyousai slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Head_Gyousai
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Juchuubi = 3
            Nouhinbi = 4
            UriageDay1 = 5
            UriageDay2 = 6
            Shukka = 7
            Shukkabi = 8
            ShainCode = 9
            BukaCode = 10
            UketoriTantouCode = 11
            UketoriCode = 12
            UketoriKind = 13
            RefDenpyouNo = 14
            Syohi = 15
            NouhinKind = 16
            KyotenCode = 17
            WkData = 18
            JisyaTantou = 19
            JisyaBuka = 20
            GenkaKin = 21
            BaikaKin = 22
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False)
        End Sub
    End Class

    ''' <summary>明細（1行） of the Gyousai slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Meisai_Gyousai
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Star = 0
            GyouNo = 1
            GoodsNo = 2
            Item = 3
            Iri = 4
            CaseSuu = 5
            Ko = 6
            Tubo = 7
            Bara = 8
            Tanka = 9
            Money = 10
            Remarks = 11
            KubunA = 12
            KubunB = 13
            Syohi1 = 14
            Syohi2 = 15
            Syohi3 = 16
            Syohi4 = 17
            Syohi5 = 18
            WkData = 19
            NSDCtrlIndex_Search_Btn = GoodsNo
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), True)
        End Sub
    End Class

    ''' <summary>フッター of the Gyousai slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Footer_Gyousai
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            TaxFree = 23
            CaseSuu = 24
            Suu = 25
            NouhinSuu = 26
            Kin = 27
            LastDate = 28
            TaxGenkaKin1 = 29
            TaxGenkaKin2 = 30
            TaxGenkaKin3 = 31
            TaxBaikaKin1 = 32
            TaxBaikaKin2 = 33
            TaxBaikaKin3 = 34
            BiKo = 35
            Syohi1 = 36
            Syohi2 = 37
            Syohi3 = 38
            Ctrl_Day = LastDate
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False)
        End Sub
    End Class

End Namespace
