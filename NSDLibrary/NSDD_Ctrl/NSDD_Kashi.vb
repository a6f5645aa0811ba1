Namespace NSDD_Ctrl

    ''' <summary>ヘッダー of the Kashi slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Head_Kashi
        Inherits NSDD_Ctrl

        ''' <summary>
        ''' Header field numbers come in two runs, 3 to 17 and 46 to 60. The footer below uses 18 to
        ''' 45 and 61 to 64, so header and footer numbers of this slip never meet.
        ''' </summary>
        Enum NSDCtrlIndex
            TXT_Denpyou_Rows = 3
            TXT_Kashi_HeadZeiKomi_Keta = 4
            TXT_Kashi_Billing_Date = 5
            TXT_Kashi_Ext_date = 6
            TXT_Kashi_Sales_Date = 7
            TXT_Kashi_Head_Item18 = 8
            TXT_Kashi_Notes = 9
            Txt_Code_Edit = 10
            Txt_Commodity_Name = 11
            Txt_CustomerCode_Edit = 12
            Txt_RequestNo_Edit = 13
            Txt_Dividing_TextBox = 14
            Txt_Code_Edit_Seikyu = 15
            Txt_Dividing_TextBox_Seikyu = 16
            ''' <summary>
            ''' Numbers 18 to 45 are not in this enum; the next member jumps to 46.
            ''' </summary>
            CMB_Kashi_D_Style = 17
            TXT_Kashi_Head_Item46 = 46
            TXT_Kashi_Head_Item47 = 47
            TXT_Kashi_Head_Item48 = 48
            TXT_Kashi_Head_Item49 = 49
            TXT_Kashi_Head_Item50 = 50
            TXT_Kashi_Head_Item51 = 51
            TXT_Kashi_Head_Item52 = 52
            TXT_Kashi_Head_Item53 = 53
            TXT_Kashi_Head_Item54 = 54
            TXT_Kashi_Head_Item55 = 55
            TXT_Kashi_Head_Item56 = 56
            TXT_Kashi_Head_Item57 = 57
            TXT_Kashi_Head_Item58 = 58
            TXT_Kashi_Head_Item59 = 59
            TXT_Kashi_Head_Item60 = 60
            ''' <summary>
            ''' The four Index_ members take the numbers of fields 11 to 14 and add no fields of
            ''' their own. Either name reaches the same number, and renumbering one of those fields
            ''' moves its alias with it.
            ''' </summary>
            Index_CustomerID = Txt_Commodity_Name
            Index_TypeName1 = Txt_CustomerCode_Edit
            Index_NSDGR08_GoodsID = Txt_RequestNo_Edit
            Index_UnitPrice = Txt_Dividing_TextBox
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False)
        End Sub
    End Class

    ''' <summary>明細（1行） of the Kashi slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Meisai_Kashi
        Inherits NSDD_Ctrl

        ''' <summary>
        ''' Only fields 2, 3 and 18 have names here. The constructor passes every line number 0 to
        ''' 40, so the named ones are among them.
        ''' </summary>
        Enum NSDCtrlIndex
            TXT_Kashi_Meisai_ProductNumber = 2
            TXT_Kashi_Meisai_Selling_Date = 3
            TXT_Kashi_Expiration_date = 18
            ''' <summary>
            ''' NSDCtrlIndex_Search_Btn is the product number field 2 under a second name, as in the
            ''' Kagu, TypeC and TypeE lines.
            ''' </summary>
            NSDCtrlIndex_Search_Btn = TXT_Kashi_Meisai_ProductNumber
        End Enum

        Public Sub New()
            ' True is passed by every line class shown, and False by every header and footer
            ' class.
            MyBase.New(GetType(NSDCtrlIndex), True, 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40)
        End Sub
    End Class

    ''' <summary>フッター of the Kashi slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Footer_Kashi
        Inherits NSDD_Ctrl

        ''' <summary>
        ''' Go by value, not by the digits in the names: Item22 is 19, Item21 is 21, Item24 is 23,
        ''' and Item26 to Item28 are 25 to 27.
        ''' </summary>
        Enum NSDCtrlIndex
            TXT_Kashi_Grand_Total = 18
            TXT_Kashi_Foot_Item22 = 19
            TXT_Kashi_Foot_Expiration_Date = 20
            TXT_Kashi_Foot_Item21 = 21
            TXT_Kashi_Foot_Sales_Date = 22
            TXT_Kashi_Foot_Item24 = 23
            TXT_Kashi_Foot_Billing_Date = 24
            TXT_Kashi_Foot_Item26 = 25
            TXT_Kashi_Foot_Item27 = 26
            TXT_Kashi_Foot_Item28 = 27
            TXT_Kashi_Total_amount_case = 28
            TXT_Kashi_Total_cases = 29
            TXT_Kashi_Total_Quantities_bowl = 30
            TXT_Kashi_Total_nimawase = 31
            TXT_Kashi_Total_quantity = 32
            TXT_Kashi_Table_unit_Consumption_Tax = 33
            TXT_Kashi_Table_unit_Consumption_Tax_bi = 34
            TXT_Kashi_Table_Par_Value = 35
            TXT_Kashi_Table_Par_Value_bi = 36
            TXT_Kashi_Table_Inside_Tax_Rate = 37
            TXT_Kashi_Table_Interest_Within = 38
            TXT_Kashi_Settlement_date = 39
            TXT_Kashi_Table_Genka = 40
            TXT_Kashi_Table_Genka_bi = 41
            TXT_Kashi_Table_Genka_bi2 = 42
            TXT_Kashi_Baika = 43
            TXT_Kashi_Baika_bi = 44
            TXT_Kashi_Baika_bi2 = 45
            ''' <summary>
            ''' The last four fields skip 46 to 60, which the header holds.
            ''' </summary>
            TXT_Kashi_Denpyou_Genka = 61
            TXT_Kashi_Denpyou_Genka_bi = 62
            TXT_Kashi_Denpyou_Baika = 63
            TXT_Kashi_Denpyou_Baika_bi = 64
            ''' <summary>
            ''' Ctrl_Day names the settlement date at 39, not the footer billing date at 24 or the
            ''' sales date at 22.
            ''' </summary>
            Ctrl_Day = TXT_Kashi_Settlement_date
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False)
        End Sub
    End Class

End Namespace
