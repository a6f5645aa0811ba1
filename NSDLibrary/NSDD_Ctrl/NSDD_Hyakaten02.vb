Namespace NSDD_Ctrl

    ''' <summary>ヘッダー of the Hyakaten02 slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Head_Hyakaten02
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Txt_Hiduke = 3
            Cmb_Sime = 4
            Txt_SeikyuSime = 5
            Txt_KaisyuSime = 6
            Txt_SiharaiSime = 7
            Txt_SeikyuKikan = 8
            Txt_KaisyuKikan = 9
            Txt_SiharaiKikan = 10
            Txt_ZenkaiSeikyuDaka = 11
            Txt_ZenkaiKaisyuGaku = 12
            Txt_ZenkaiSiharaiGaku = 13
            Txt_ZengetuTyousei = 14
            Txt_KesikomiGaku = 15
            Txt_TourokuBi = 16
            Txt_KousinBi = 17
            Txt_KenmeiBi = 18
            Txt_SiwakeKigou = 19
            Txt_Siwakekikan = 20
            Txt_Hituyoukabarai2 = 21
            Txt_Kabarai = 22
            Txt_SeikyuBunr = 23
            Txt_KurikosiZangaku = 24
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False)
        End Sub
    End Class

    ''' <summary>明細（1行） of the Hyakaten02 slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Meisai_Hyakaten02
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Txt_GoodsNo = 2
            Ctl_Index = Txt_GoodsNo
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), True, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23)
        End Sub
    End Class

    ''' <summary>フッター of the Hyakaten02 slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Footer_Hyakaten02
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            Lbl_HatyuuSyaSyatyou_Juice = 25
            Lbl_HatyuuSyaMotsyatyou_Juice = 26
            Txt_Kaisyu_Juice = 27
            txt_HatyuSyaSyousai1_juice = 28
            txt_hatyuusyasu_juice = 29
            Txt_ZeiGokei_Juice = 30
            Txt_ZeiGaku_Juice = 31
            Txt_KazeizeikomiGokei_Juice = 32
            Txt_FazeizeikomiGaku_Juice = 33
            Txt_FazeiKazeizeikomiGokei_Juice = 34
            Txt_FazeiFazeizeikomiGaku_Juice = 35
            txt_simebi_juice = 36
            txt_genkagaku_sum_grss_juice = 37
            txt_baikagaku_sum_grss_juice = 38
            txt_arari_juice = 39
            txt_zeiarari8_juice = 40
            txt_zeiarari10_juice = 41
            txt_juice_juice = 42
            Ctrl_Day = txt_simebi_juice
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False, 43, 44, 45, 46)
        End Sub
    End Class

End Namespace
