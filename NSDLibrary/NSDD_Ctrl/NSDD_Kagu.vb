Namespace NSDD_Ctrl

    ''' <summary>ヘッダー of the Kagu slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Head_Kagu
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Ctrl_PUMLbl = 3
            Ctrl_KariDenpyouNo = 4
            Ctrl_Day = 5
            Ctrl_Seikyu = 6
            Ctrl_Tax = 7
            Ctrl_Maisuu = 8
            Ctrl_EngCode = 9
            Ctrl_EngNm = 10
            Ctrl_EngEdaban = 11
            Ctrl_Label2 = 12
            Ctrl_Label3 = 13
            Ctrl_Label4 = 14
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False)
        End Sub
    End Class

    ''' <summary>明細（1行） of the Kagu slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Meisai_Kagu
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Ctrl_Label1 = 0
            Ctrl_GyouNo = 1
            Ctrl_GoodsNo = 2
            Ctrl_HinName = 3
            Ctrl_Kikaku = 4
            Ctrl_TeiseiSuu = 5
            Ctrl_Suu = 6
            Ctrl_Hikiai = 7
            Ctrl_GenkaTanka = 8
            Ctrl_TeiseiGenkaKin = 9
            Ctrl_GenkaKin = 10
            Ctrl_BaikaTanka = 11
            Ctrl_TeiseiBaikaKin = 12
            Ctrl_BaikaKingaku = 13
            Ctrl_Bikou = 14
            Ctrl_GoodsKubun = 15
            Ctrl_Label2 = 16
            Ctrl_Label3 = 17
            Ctrl_Label4 = 18
            Ctrl_Label5 = 19
            Ctrl_Label6 = 20
            Ctrl_Label7 = 21
            Ctrl_Label8 = 22
            NSDCtrlIndex_Search_Btn = Ctrl_GoodsNo
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), True)
        End Sub
    End Class

    ''' <summary>フッター of the Kagu slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Footer_Kagu
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Ctrl_G_CheckList1 = 15
            Ctrl_G_CheckList2 = 16
            Ctrl_G_CheckList3 = 17
            Ctrl_G_Ruikei = 18
            Ctrl_G_CheckList4_1 = 19
            Ctrl_G_CheckList4_2 = 20
            Ctrl_G_CheckList5_1 = 21
            Ctrl_G_CheckList5_2 = 22
            Ctrl_G_CheckList6 = 23
            Ctrl_G_CheckList3_1 = 24
            Ctrl_GenkaKin1 = 25
            Ctrl_GenkaKin2 = 26
            Ctrl_GenkaKin3 = 27
            Ctrl_BaikaKin1 = 28
            Ctrl_BaikaKin2 = 29
            Ctrl_BaikaKin3 = 30
            Ctrl_Bikou = 31
            Ctrl_SeisanKubun1 = 32
            Ctrl_SeisanKubun2 = 33
            Ctrl_seisanKubun3 = 34
            Ctrl_Day = Ctrl_G_CheckList3_1
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False)
        End Sub
    End Class

End Namespace
