Partial Public Class NSDSystemTable

    ''' <summary>計算と印字の設定</summary>
    Public Class NSDCalcPrintInfo
        ''' <summary>
        ''' Both defaults are the enums' 0 values, the same values a new NSDCustomerGroupItem_Info
        ''' starts with.
        ''' </summary>
        Public Int_HasuuStyle As NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle = NSDCustomerGroup_Info.NSD_CalcPrint_HasuuStyle.Style_Cut
        Public Int_TotalTeiseiCalcStyle As NSDCustomerGroup_Info.NSD_CalcPrint_TotalTeiseiStyle = NSDCustomerGroup_Info.NSD_CalcPrint_TotalTeiseiStyle.Style_Teisei
        ''' <summary>計算結果が入力欄の桁数を超えたら消す</summary>
        Public Bln_OverFlow As Boolean
        ''' <summary>訂正の有無を自動で設定するか(Bln_AutoSettingTeiseiAri を見るか)</summary>
        Public Bln_Check_AutoSettingTeiseiAri As Boolean
        Public Bln_AutoSettingTeiseiAri As Boolean

        ''' <summary>
        ''' Every field is an enum or a Boolean, so the shallow copy shares nothing with the source.
        ''' </summary>
        Public Function Clone() As NSDCalcPrintInfo
            Return CType(MemberwiseClone(), NSDCalcPrintInfo)
        End Function
    End Class

    ''' <summary>取引先グループ情報: グループNo(0～255)毎の名称と計算・印字の設定</summary>
    Public Class NSDCustomerGroup_Info

        ''' <summary>端数処理</summary>
        Public Enum NSD_CalcPrint_HasuuStyle As Integer
            ''' <summary>
            ''' Style_Cut is 0, so any zero-initialised setting means cut.
            ''' </summary>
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

        ''' <summary>訂正された明細行の印字で取消線を引く項目(Bln_Line_Teisei_* の添字の順)</summary>
        Private Shared ReadOnly StrCst_StrikeItems() As String = {"数量", "原単価", "原価金額", "売単価", "売価金額"}

        ''' <summary>訂正行の取消線の設定</summary>
        Public Class NSDPrintStrikethroughInfo
            ''' <summary>線の種類(伝票印刷の取消線の種類)</summary>
            Public Int_LineStyle As Integer
            ''' <summary>訂正数量が0でないとき、項目毎に取消線を引くか</summary>
            Public Bln_Line_Teisei_NotZero() As Boolean = New Boolean(StrCst_StrikeItems.Length - 1) {}
            ''' <summary>訂正数量が0のとき、項目毎に取消線を引くか</summary>
            Public Bln_Line_Teisei_Zero() As Boolean = New Boolean(StrCst_StrikeItems.Length - 1) {}
        End Class

        ''' <summary>
        ''' 取引先の種類 IntVal_CustomerStyle(伝票ヘッダーの種類)で使える取引先グループの数(IntRef_Count)と、
        ''' そのうち名称のある(使用中の)数(IntRef_CountUse)。種類0のグループはどの種類でも使える
        ''' </summary>
        Public Sub GetTeiseiCount(ByVal IntVal_CustomerStyle As Integer, ByRef IntRef_Count As Integer, ByRef IntRef_CountUse As Integer)
            ' The loop starts at 1, so group 0 (no group) is never counted. A group with style 0
            ' counts for every kind; for example, with item styles 0, 3 and 2 at indexes 1 to 3
            ' and kind 3, Count is 2.
            IntRef_Count = 0
            IntRef_CountUse = 0
            For IntLoopCnt As Integer = 1 To Cls_Item.Length - 1
                If Cls_Item(IntLoopCnt).Int_CustomerStyle <> 0 AndAlso Cls_Item(IntLoopCnt).Int_CustomerStyle <> IntVal_CustomerStyle Then Continue For
                IntRef_Count += 1
                If Not String.IsNullOrEmpty(Cls_Item(IntLoopCnt).Str_Name) Then IntRef_CountUse += 1
            Next
        End Sub

        ''' <summary>取消線の項目名(BlnVal_Flags と同じ数)</summary>
        Private Shared Function GetStrikeCaptions(ByVal BlnVal_Flags() As Boolean) As String()
            ' Only the length of the flags matters, not their values. For example, 7 flags give
            ' the five fixed names followed by 項目6 and 項目7.
            Dim StrCaps(BlnVal_Flags.Length - 1) As String
            For IntLoopCnt As Integer = 0 To StrCaps.Length - 1
                StrCaps(IntLoopCnt) = If(IntLoopCnt < StrCst_StrikeItems.Length, StrCst_StrikeItems(IntLoopCnt), "項目" & (IntLoopCnt + 1))
            Next
            Return StrCaps
        End Function

        ''' <summary>訂正数量が0でないときの取消線の項目名を StrRef_Captions に返す</summary>
        Public Sub SetInitTeiseiNotZeroInfo(ByVal IntVal_CustomerStyle As Integer, ByVal BlnVal_Flags() As Boolean, ByRef StrRef_Captions() As String)
            ' The captions depend only on the length of BlnVal_Flags, so they match
            ' SetInitTeiseiZeroInfo for the same flags.
            StrRef_Captions = GetStrikeCaptions(BlnVal_Flags)
        End Sub

        ''' <summary>訂正数量が0のときの取消線の項目名を StrRef_Captions に返す</summary>
        Public Sub SetInitTeiseiZeroInfo(ByVal IntVal_CustomerStyle As Integer, ByVal BlnVal_Flags() As Boolean, ByRef StrRef_Captions() As String)
            ' This builds the same captions as SetInitTeiseiNotZeroInfo.
            StrRef_Captions = GetStrikeCaptions(BlnVal_Flags)
        End Sub

        ''' <summary>取引先グループ1件(取引先グループ台帳の1レコード)</summary>
        Public Class NSDCustomerGroupItem_Info
            ''' <summary>
            ''' The group's number, which is also its index in Cls_Item.
            ''' </summary>
            Public Int_GroupNo As Integer
            Public Str_Name As String
            ''' <summary>このグループを使う取引先の種類(伝票ヘッダーの種類、0はすべて)</summary>
            Public Int_CustomerStyle As Integer
            ''' <summary>訂正行の取消線の設定(台帳ファイルには書かず、取込レイアウトのグループ情報として保存される)</summary>
            Public Cls_PrintStrikethroughInfo As New NSDPrintStrikethroughInfo
            ''' <summary>
            ''' These fields hold the same values that Cls_CalcPrintInfo reads and writes.
            ''' </summary>
            Public Int_HasuuStyle As NSD_CalcPrint_HasuuStyle
            Public Int_TotalTeiseiCalcStyle As NSD_CalcPrint_TotalTeiseiStyle
            Public Bln_OverFlow As Boolean
            Public Bln_Check_AutoSettingTeiseiAri As Boolean
            Public Bln_AutoSettingTeiseiAri As Boolean

            ''' <summary>このグループの計算と印字の設定(Nothing を入れると既定に戻る)</summary>
            Public Property Cls_CalcPrintInfo() As NSDCalcPrintInfo
                Get
                    ' Each Get returns a new object, so changing the returned object leaves the
                    ' group unchanged until it is assigned back.
                    Return New NSDCalcPrintInfo With {.Int_HasuuStyle = Int_HasuuStyle, .Int_TotalTeiseiCalcStyle = Int_TotalTeiseiCalcStyle, .Bln_OverFlow = Bln_OverFlow,
                                                      .Bln_Check_AutoSettingTeiseiAri = Bln_Check_AutoSettingTeiseiAri, .Bln_AutoSettingTeiseiAri = Bln_AutoSettingTeiseiAri}
                End Get
                Set(ByVal value As NSDCalcPrintInfo)
                    ' Assigning Nothing restores the defaults: Style_Cut, Style_Teisei and all
                    ' flags False.
                    If value Is Nothing Then value = New NSDCalcPrintInfo
                    Int_HasuuStyle = value.Int_HasuuStyle
                    Int_TotalTeiseiCalcStyle = value.Int_TotalTeiseiCalcStyle
                    Bln_OverFlow = value.Bln_OverFlow
                    Bln_Check_AutoSettingTeiseiAri = value.Bln_Check_AutoSettingTeiseiAri
                    Bln_AutoSettingTeiseiAri = value.Bln_AutoSettingTeiseiAri
                End Set
            End Property
        End Class

        ''' <summary>グループNo を添字とする、台帳にあるグループ(0 はグループ無し。最大のNoまでの間で台帳に無いNoは名称なし)</summary>
        Public Cls_Item() As NSDCustomerGroupItem_Info = {New NSDCustomerGroupItem_Info}

        ''' <summary>グループ無しの取引先に使う、伝票ヘッダーの種類(1～9)毎の設定</summary>
        Public Cls_NoGroupItem(StrCst_Kinds.Length) As NSDCustomerGroupItem_Info

        ''' <summary>
        ''' Every element of Cls_NoGroupItem is filled, so no element of it is Nothing after
        ''' construction.
        ''' </summary>
        Public Sub New()
            For IntLoopCnt As Integer = 0 To Cls_NoGroupItem.Length - 1
                Cls_NoGroupItem(IntLoopCnt) = New NSDCustomerGroupItem_Info
            Next
        End Sub

    End Class

End Class
