Namespace NSDD_Ctrl

    ''' <summary>ヘッダー of the Turnaround slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Head_Turnaround
        Inherits NSDD_Ctrl

        ''' <summary>
        ''' Header fields run without a gap from 3 to 23. The digits in the names don't follow the
        ''' values: for example, Byte3 is 5, Byte1 is 8 and Byte9 is 21.
        ''' </summary>
        Enum NSDCtrlIndex
            Ctrl_Cmb_Head_DenpyouPattern = 3
            Head_TextBox2 = 4
            Ctrl_Txt_Head_Byte3 = 5
            ''' <summary>
            ''' The three SeikyuBi fields are split: 6 and 7 here, and the third at 20.
            ''' </summary>
            Ctrl_TB_SeikyuBi_1 = 6
            Ctrl_TB_SeikyuBi_2 = 7
            Ctrl_Txt_Head_Byte1 = 8
            Ctrl_Txt_Head_Byte4 = 9
            Ctrl_Txt_Head_Byte5 = 10
            Ctrl_Txt_Head_Byte6 = 11
            Ctrl_Txt_Head_Byte7 = 12
            Ctrl_Txt_Head_Byte8 = 13
            Ctrl_Lbl_Head_TantoSha = 14
            Ctrl_Lbl_Head_TantoTxt = 15
            Ctrl_Txt_Head_Byte10 = 16
            Ctrl_Txt_Head_Byte11 = 17
            Ctrl_Cmb_TNaosi = 18
            Ctrl_Cmb_T_HN_Naosi = 19
            Ctrl_TB_SeikyuBi_3 = 20
            Ctrl_Txt_Head_Byte9 = 21
            Ctrl_Cmb_Text_TaxRate_Naigai_Kbn = 22
            Label_Head_Byte2 = 23
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False)
        End Sub
    End Class

    ''' <summary>明細（1行） of the Turnaround slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Meisai_Turnaround
        Inherits NSDD_Ctrl

        ''' <summary>
        ''' Only the goods number field 2 has a name, and no second name such as Ctl_Index or
        ''' NSDCtrlIndex_Search_Btn marks it. The constructor passes the line numbers 0 to 29.
        ''' </summary>
        Enum NSDCtrlIndex
            Ctrl_Txt_GoodsNo = 2
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), True, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29)
        End Sub
    End Class

    ''' <summary>フッター of the Turnaround slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Footer_Turnaround
        Inherits NSDD_Ctrl

        ''' <summary>
        ''' Footer fields run from 23 to 47 without a gap. As in the header, the name digits are out
        ''' of order: for example, Turnaround12 is 32 and Turnaround11 is 33.
        ''' </summary>
        Enum NSDCtrlIndex
            Ctrl_Txt_Turnaround21 = 23
            Ctrl_Txt_Turnaround22 = 24
            Ctrl_Txt_Turnaround24 = 25
            Ctrl_Txt_Turnaround25 = 26
            Ctrl_Txt_Turnaround26 = 27
            Ctrl_Txt_Turnaround23 = 28
            Ctrl_Txt_Turnaround27 = 29
            Lbl_Turnaround1 = 30
            Ctrl_Txt_Turnaround10 = 31
            Ctrl_Txt_Turnaround12 = 32
            Ctrl_Txt_Turnaround11 = 33
            Ctrl_Txt_Turnaround14 = 34
            Ctrl_Txt_Turnaround13 = 35
            Ctrl_Txt_Turnaround15 = 36
            Ctrl_Btn_Turnaround4 = 37
            Ctrl_Txt_Turnaround31 = 38
            Ctrl_Txt_Turnaround32 = 39
            Ctrl_Txt_Turnaround33 = 40
            Ctrl_Txt_Turnaround34 = 41
            Ctrl_Txt_Turnaround35 = 42
            Ctrl_Txt_Turnaround36 = 43
            Ctrl_Txt_Turnaround37 = 44
            Ctrl_Txt_Turnaround38 = 45
            Ctrl_Txt_Turnaround39 = 46
            Ctrl_Txt_Turnaround40 = 47
            ''' <summary>
            ''' Ctrl_Day is field 37, the member named Ctrl_Btn_Turnaround4.
            ''' </summary>
            Ctrl_Day = Ctrl_Btn_Turnaround4
        End Enum

        Public Sub New()
            ' No numbers follow the flag here, unlike the line class above.
            MyBase.New(GetType(NSDCtrlIndex), False)
        End Sub
    End Class

End Namespace
