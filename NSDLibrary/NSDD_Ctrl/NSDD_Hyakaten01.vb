Namespace NSDD_Ctrl

    ''' <summary>ヘッダー of the Hyakaten01 slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Head_Hyakaten01
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            C_Non = -1
            C_00_DenpyouStyle = 3
            C_01_UriDate = 4
            C_02_UriDateY = 5
            C_03_UriDateMD = 6
            C_10_UriNo = 7
            C_11_NyukaDate = 8
            C_12_KariDenNO = 9
            C_13_NRJNO = 10
            C_14_GenkinKesi = 11
            C_15_FK_UriMemo = 12
            C_16_UriTanto = 13
            C_17_NohinDate = 14
            C_18_NohinDrivers = 15
            C_19_InputKb = 16
            C_20_ChqKesi = 17
            C_21_DenKaikeiKb = 18
            C_22_ChetUriDate = 19
            C_23_ShiharaiPeriod = 20
            C_24_ChetNoData5 = 21
            ' Fields 11 to 14 as the other version of the form (009) names them.
            txtOtsuHinCount = 11
            txtFreeItem2 = 12
            txtMaruHinCount = 13
            txtTsuboHinCount = 14
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False)
        End Sub
    End Class

    ''' <summary>明細（1行） of the Hyakaten01 slip. Values are the slip's field numbers, as the form maps fields to boxes.</summary>
    Public Class NSDD_Meisai_Hyakaten01
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            C_00_Kesi = 0
            C_01_GyouNo = 1
            C_02_GoodsNo = 2
            C_03_A = 3
            C_04_HinName = 4
            C_05_HatyuSu = 5
            C_06_TeiseiSu = 6
            C_07_NohinSu = 7
            C_08_Unit = 8
            C_09_GenkaTanka = 9
            C_10_TeiseiGenkaKin = 10
            C_11_GenkaKin = 11
            C_12_Hikiai = 12
            C_13_BaikaTanka = 13
            C_14_TeiseiBaikaKin = 14
            C_15_BaikaKin = 15
            C_16_MinkomiSaisyu = 16
            C_17_TantoName = 17
            C_18_ChetGvNum = 18
            C_19_TagNo = 19
            C_20_ChetSezMM = 20
            C_21_CCName = 21
            C_22_Gift = 22
            C_23_ChetAmti = 23
            C_24_ChetSopr = 24
            Ctl_Index = C_02_GoodsNo
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), True)
        End Sub
    End Class

    ''' <summary>
    ''' フッター of the Hyakaten01 slip. The form sends fields 22 to 24 to the plain boxes 23 to 25
    ''' and keeps every index within 0 to 41, so the named boxes follow their name numbers: the
    ''' billing date 1, then 26 to 41.
    ''' </summary>
    Public Class NSDD_Footer_Hyakaten01
        Inherits NSDD_Ctrl

        Enum NSDCtrlIndex
            C_Non = -1
            C_1_SeikyuDate = 1
            C_400_NohinSu = 26
            C_401_TeiseiNohinSu = 27
            C_402_GenkaKin = 28
            C_403_TeiseiGenkaKin = 29
            C_404_BaikaKin = 30
            C_405_BaikaTeiseiKin = 31
            C_408_Tax1 = 32
            C_409_Tax2 = 33
            C_410_Tax3 = 34
            C_411_Tax4 = 35
            C_412_Tax5 = 36
            C_413_Tax6 = 37
            C_414_ShohizeiGanka = 38
            C_415_TeiseiShozei = 39
            C_416_ShohizeiBaika = 40
            C_417_TeiseiShozei = 41
            Ctrl_Day = C_1_SeikyuDate
        End Enum

        Public Sub New()
            MyBase.New(GetType(NSDCtrlIndex), False, 23, 24, 25)
        End Sub
    End Class

End Namespace
