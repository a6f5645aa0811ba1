Partial Public Class NSDSystemTable

    ''' <summary>計算と印字の設定</summary>
    Public Class NSDCalcPrintInfo
        Public Int_HasuuStyle As NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle = NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_Cut
        Public Int_TotalTeiseiCalcStyle As NSDCustomerGroup_Info.NSD_CalcPrint_TotalTeiseiStyle = NSDCustomerGroup_Info.NSD_CalcPrint_TotalTeiseiStyle.Style_Teisei
        ''' <summary>計算結果が入力欄の桁数を超えたら消す</summary>
        Public Bln_OverFlow As Boolean
        ''' <summary>訂正の有無を自動で設定するか(Bln_AutoSettingTeiseiAri を見るか)</summary>
        Public Bln_Check_AutoSettingTeiseiAri As Boolean
        Public Bln_AutoSettingTeiseiAri As Boolean

        Public Function Clone() As NSDCalcPrintInfo
            Return CType(MemberwiseClone(), NSDCalcPrintInfo)
        End Function
    End Class

    ''' <summary>取引先グループ情報: グループNo(0～255)毎の名称と計算・印字の設定</summary>
    Public Class NSDCustomerGroup_Info

        ''' <summary>端数処理</summary>
        Public Enum NSD_CalcPrint_HasuuStyle As Integer
            Style_Cut = 0
            Style_4Down5Up
            Style_Up
            Style_OtherSet
        End Enum

        ''' <summary>訂正合計の計算方法</summary>
        Public Enum NSD_CalcPrint_TotalTeiseiStyle As Integer
            Style_Teisei = 0
            Style_TeiseiAndSuu
        End Enum

        ''' <summary>取引先グループ1件(取引先グループ台帳の1レコード)</summary>
        Public Class NSDCustomerGroupItem_Info
            Public Int_GroupNo As Integer
            Public Str_Name As String
            Public Int_HasuuStyle As NSD_CalcPrint_HasuuStyle
            Public Int_TotalTeiseiCalcStyle As NSD_CalcPrint_TotalTeiseiStyle
            Public Bln_OverFlow As Boolean
            Public Bln_Check_AutoSettingTeiseiAri As Boolean
            Public Bln_AutoSettingTeiseiAri As Boolean

            ''' <summary>このグループの計算と印字の設定(Nothing を入れると既定に戻る)</summary>
            Public Property Cls_CalcPrintInfo() As NSDCalcPrintInfo
                Get
                    Return New NSDCalcPrintInfo With {.Int_HasuuStyle = Int_HasuuStyle, .Int_TotalTeiseiCalcStyle = Int_TotalTeiseiCalcStyle, .Bln_OverFlow = Bln_OverFlow,
                                                      .Bln_Check_AutoSettingTeiseiAri = Bln_Check_AutoSettingTeiseiAri, .Bln_AutoSettingTeiseiAri = Bln_AutoSettingTeiseiAri}
                End Get
                Set(ByVal value As NSDCalcPrintInfo)
                    If value Is Nothing Then value = New NSDCalcPrintInfo
                    Int_HasuuStyle = value.Int_HasuuStyle
                    Int_TotalTeiseiCalcStyle = value.Int_TotalTeiseiCalcStyle
                    Bln_OverFlow = value.Bln_OverFlow
                    Bln_Check_AutoSettingTeiseiAri = value.Bln_Check_AutoSettingTeiseiAri
                    Bln_AutoSettingTeiseiAri = value.Bln_AutoSettingTeiseiAri
                End Set
            End Property
        End Class

        ''' <summary>グループNo を添字とするグループ(台帳に無いNoは名称なし)</summary>
        Public Cls_Item(255) As NSDCustomerGroupItem_Info

        ''' <summary>グループ無しの取引先に使う、伝票ヘッダーの種類(1～9)毎の設定</summary>
        Public Cls_NoGroupItem(StrCst_Kinds.Length) As NSDCustomerGroupItem_Info

        Public Sub New()
            For IntLoopCnt As Integer = 0 To Cls_Item.Length - 1
                Cls_Item(IntLoopCnt) = New NSDCustomerGroupItem_Info With {.Int_GroupNo = IntLoopCnt}
            Next
            For IntLoopCnt As Integer = 0 To Cls_NoGroupItem.Length - 1
                Cls_NoGroupItem(IntLoopCnt) = New NSDCustomerGroupItem_Info
            Next
        End Sub

    End Class

End Class
