' Part of the sales slip form. These methods copy one detail row's goods fields out of the slip's
' text controls into typed goods records, and read one stored customer or goods record. There is
' one routine per goods layout: type C, type E, sports and turnaround. Each passes a fixed layout
' number and a field enum to GetMeisaiTextIndex to get the control position for the requested row,
' then reads that control's text through GetControl_TextValue. Layout-specific fields land in the
' layout's own record, while prices and pack quantity go into the separate common goods record
' shared by all four layouts. Every routine swallows exceptions, so a failure leaves fields read
' before it filled and later ones unchanged.
Option Strict Off
Option Explicit On

Imports NSDCtrl
Imports System.Data.OleDb
Imports NSDC_Customer
Imports NSDG_Goods


Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form


    '=========================================================================================
    '機能：タイプＣ商品情報をコントロールから取得する
    '
    '
    '=========================================================================================
    Private Sub GetControl_GoodsInfo_Type_C(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_GyouNo As Integer, ByRef ClsRef_GoodsInfo As NSDSystemTable.NSDTbl_GoodsTypeCInfo, ByRef ClsRef_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)
        ' Any exception ends the routine silently, with no result flag. The caller cannot tell a
        ' complete read from a partial one.
        Try

            ' This number is passed as the layout kind to GetMeisaiTextIndex, where it picks the
            ' control index table and text box counts. Option Strict Off lets the Integer convert
            ' to that enum parameter. The other layout routines use 7, 8 and 9 in the same role.
            Dim IntVal_DenIndexNo As Integer = 6
            Dim IntVal_CGCount As Integer = 0
            Dim IntVal_TextBoxLineIndex As Integer = 0
            ' The initial enum value is only a placeholder. Every branch of the loop overwrites it
            ' before its index is computed, and the enum value is passed on as an Integer field
            ' index.
            Dim EnmVal_TextStyle As NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex.Txt_DAtamagaki_LinkNo

            ' The layout record is created here when the caller passes Nothing, and ByRef hands
            ' the new instance back. The common record gets no such check, so the caller must
            ' supply it before the price branches run.
            If ClsRef_GoodsInfo Is Nothing Then
                ClsRef_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsTypeCInfo
            End If

            ' Each pass handles one field, in a fixed order. Because errors abort the whole loop,
            ' this order decides which fields are already filled when a lookup fails partway.
            For IntVal_CGCount = 0 To 4
                Select Case IntVal_CGCount
                    Case 0 '商品名
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex.Txt_HinName
                        ' For example, if this field sits at position 1 within a row, the header
                        ' has 20 text boxes, each row has 10, and the row number is 2, the control
                        ' index is 1 + 20 + 10 × 2 = 41.
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ' Every field, including the prices further down, is read as Type_String
                        ' and stored as text. No numeric conversion happens in this routine.
                        ClsRef_GoodsInfo.Str_HinName = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 1 '摘要
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex.Txt_Hikiai
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Reference = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 2 '明細備考
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex.Txt_Bikou
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_MeisaiBikou = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 3 '原価単価
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex.Txt_GenkaTanka
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ' Cost price goes into the common record as Str_GenkaTanka1, not into the
                        ' type C record. The same field of the common record is used by the
                        ' turnaround layout.
                        ClsRef_GoodsCommonInfo.Str_GenkaTanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 4 '売上単価
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeC_Info_TextIndex.Txt_BaikaTanka
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ' The sales unit price fills Str_Tanka1 of the common record. The type E,
                        ' sports and turnaround routines write that same field.
                        ClsRef_GoodsCommonInfo.Str_Tanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                End Select
            Next
        Catch ex As Exception

        End Try
    End Sub
    '=========================================================================================
    '機能：タイプＥ商品情報をコントロールから取得する
    '
    '
    '=========================================================================================
    Private Sub GetControl_GoodsInfo_Type_E(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_GyouNo As Integer, ByRef ClsRef_GoodsInfo As NSDSystemTable.NSDTbl_GoodsTypeEInfo, ByRef ClsRef_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)
        Try
            ' Layout number 7 selects the type E control index table and counts in
            ' GetMeisaiTextIndex.
            Dim IntVal_DenIndexNo As Integer = 7
            Dim IntVal_CGCount As Integer = 0
            Dim IntVal_TextBoxLineIndex As Integer = 0
            Dim EnmVal_TextStyle As NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeE_Info_TextIndex = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeE_Info_TextIndex.Txt_DAtamagaki_LinkNo

            ' As in the other layout routines, a Nothing record is replaced by a new type E record
            ' and returned through ByRef.
            If ClsRef_GoodsInfo Is Nothing Then
                ClsRef_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsTypeEInfo
            End If

            ' Six fields are read, cases 0 to 5. Only the last one, unit price, goes to the common
            ' record.
            For IntVal_CGCount = 0 To 5
                Select Case IntVal_CGCount
                    Case 0 'コード
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeE_Info_TextIndex.Txt_GoodsCode
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Code = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 1 '品名
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeE_Info_TextIndex.Txt_GoodsName
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_HinName = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 2 '型番
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeE_Info_TextIndex.Txt_KataBan
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_KataBan = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 3 '照会
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeE_Info_TextIndex.Txt_MeisaiCheck
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ' The check field is stored as plain text like every other field. Any
                        ' meaning it has is applied by the code that consumes the record.
                        ClsRef_GoodsInfo.Str_MeisaiCheck = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 4 '摘要
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeE_Info_TextIndex.Txt_Tekiyo
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_MeisaiTekiyou = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 5 '単価
                        EnmVal_TextStyle = NSDSystemTableWrite.CYRIBEX_Uriage_Meisai_TypeE_Info_TextIndex.Txt_Tanka
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ' Type E fills only Str_Tanka1 in the common record. The cost price and
                        ' pack quantity fields of the common record are left as they were.
                        ClsRef_GoodsCommonInfo.Str_Tanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                End Select
            Next

        Catch ex As Exception

        End Try
    End Sub
    '=========================================================================================
    '機能：スポーツ商品情報をコントロールから取得する
    '
    '
    '=========================================================================================
    Private Sub GetControl_GoodsInfo_Sports(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_GyouNo As Integer, ByRef ClsRef_GoodsInfo As NSDSystemTable.NSDTbl_GoodsSportsInfo, ByRef ClsRef_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)
        Try

            ' Layout number 8 selects the sports control index table and counts in
            ' GetMeisaiTextIndex.
            Dim IntVal_DenIndexNo As Integer = 8
            Dim IntVal_CGCount As Integer = 0
            Dim IntVal_TextBoxLineIndex As Integer = 0
            Dim EnmVal_TextStyle As NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_DAtamagaki_LinkNo

            If ClsRef_GoodsInfo Is Nothing Then
                ClsRef_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsSportsInfo
            End If

            ' Eleven fields are read, cases 0 to 10. Four separate size controls map one-to-one
            ' onto Str_Size1 to Str_Size4.
            For IntVal_CGCount = 0 To 10
                Select Case IntVal_CGCount
                    Case 0 '品名
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_HinName
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_HinName = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 1 '品番
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_HinBan
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Hinban = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 2 '規格
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Kikaku
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Kikaku = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 3 'サイズその１
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size1
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Size1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 4 'サイズその２
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size2
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Size2 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 5 'サイズその3
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size3
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Size3 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 6 'サイズその4
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size4
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Size4 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 7 '単位
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Unit
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Tani = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 8 '空欄
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Space
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ' The blank column is still looked up and its text stored in Str_Kuran.
                        ' Whatever the user typed there is kept with the record.
                        ClsRef_GoodsInfo.Str_Kuran = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 9 '明細備考
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Bikou
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_MeisaiBikou = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 10 '単価
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Tanka
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ' Only the unit price of the sports layout goes to the common record. All
                        ' other sports fields stay in the sports record.
                        ClsRef_GoodsCommonInfo.Str_Tanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                End Select
            Next

        Catch ex As Exception

        End Try
    End Sub
    '=========================================================================================
    '機能：ターンアラウンド商品情報をコントロールから取得する
    '
    '
    '=========================================================================================
    Private Sub GetControl_GoodsInfo_Turnaround(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, ByVal IntVal_GyouNo As Integer, ByRef ClsRef_GoodsInfo As NSDSystemTable.NSDTbl_GoodsTurnaroundInfo, ByRef ClsRef_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)
        Try

            ' Layout number 9 selects the turnaround control index table and counts in
            ' GetMeisaiTextIndex.
            Dim IntVal_DenIndexNo As Integer = 9
            Dim IntVal_CGCount As Integer = 0
            Dim IntVal_TextBoxLineIndex As Integer = 0
            Dim EnmVal_TextStyle As NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_DAtamagaki_LinkNo

            If ClsRef_GoodsInfo Is Nothing Then
                ClsRef_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsTurnaroundInfo
            End If

            ' Ten fields are read, cases 0 to 9. The last three, pack quantity, cost price and
            ' sales price, go to the common record.
            For IntVal_CGCount = 0 To 9
                Select Case IntVal_CGCount
                    Case 0 '品名
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_HinName
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_HinName = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 1 '規格
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Kikaku
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Kikaku = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 2 'コード 
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_GoodsCode
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ' The code control is stored in Str_SCode here, whereas type E stores its
                        ' code in Str_Code.
                        ClsRef_GoodsInfo.Str_SCode = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 3 'カラー
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Color
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Color = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 4 'サイズ
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Size
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Size = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 5 '単位
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Unit
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Tani = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 6 'ターンアラウンド備考
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Bikou
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_MeisaiBikou = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 7 '入数
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_IriSuu
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ' Pack quantity is the only common-record field that only this layout
                        ' writes. It is kept as text in Str_Irisuu1.
                        ClsRef_GoodsCommonInfo.Str_Irisuu1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 8 '原価単価
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_GenkaTanka
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ClsRef_GoodsCommonInfo.Str_GenkaTanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                    Case 9 '売上単価
                        EnmVal_TextStyle = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_BaikaTanka
                        IntVal_TextBoxLineIndex = GetMeisaiTextIndex(IntVal_DenIndexNo, EnmVal_TextStyle, IntVal_GyouNo)
                        ' The turnaround layout fills both cost and sales price in the common
                        ' record, as type C does.
                        ClsRef_GoodsCommonInfo.Str_Tanka1 = GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_TextBoxLineIndex)

                End Select
            Next
        Catch ex As Exception

        End Try
    End Sub

    '=========================================================================================
    '機能：伝票の明細テキストインデックスを返す
    '
    '
    '=========================================================================================
    Private Function GetMeisaiTextIndex(ByVal IntVal_DataStyle As NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND, ByVal IntVal_TextIndex As Integer, ByVal IntVal_GyouNo As Integer) As Integer
        ' Starts at 0, and this value is returned whenever any lookup below throws.
        Dim IntRtn_Pos As Integer = 0
        Try
            ' The table number for the slip header is used only to count header text boxes. The
            ' per-field positions come from the detail table.
            Dim ClsItemIndex As NSDSystemTableWrite.NSDTableItemIndexInfo
            Dim Tbl_UriageDenpyou As Integer = NSDSystemTable.TableNo.Tbl_UriageDenpyou
            Dim IntVal_DenHeadCount As Integer
            Dim IntVal_DenMeisaiCount As Integer
            Dim Tbl_UriageMeisai As Integer = NSDSystemTable.TableNo.Tbl_UriageMeisai

            ' Items maps a field enum value to that field's position within one detail row for
            ' this layout.
            ClsItemIndex = ClsPub_SystemTableWrite.TableCtrlIndex(Tbl_UriageMeisai, IntVal_DataStyle)
            ' The number of header text boxes for this layout. Detail controls are numbered after
            ' all of them, so the first row starts right after the header.
            IntVal_DenHeadCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Tbl_UriageDenpyou, IntVal_DataStyle, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            ' The number of text boxes in one detail row for this layout. It is the stride between
            ' consecutive rows.
            IntVal_DenMeisaiCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Tbl_UriageMeisai, IntVal_DataStyle, NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)

            IntRtn_Pos = ClsItemIndex.Items(IntVal_TextIndex)
            ' Position = field offset + header count + row count × row number, so the row number
            ' is zero-based. For example, offset 3, header 15, row width 8 and row 0 give 18; row
            ' 4 gives 3 + 15 + 32 = 50.
            IntRtn_Pos = IntRtn_Pos + (IntVal_DenHeadCount + IntVal_DenMeisaiCount * IntVal_GyouNo)
        Catch ex As Exception

        Finally

        End Try

        ' The computed index goes straight to GetControl_TextValue. No range check against the
        ' actual control count happens here.
        Return IntRtn_Pos
    End Function

    '=========================================================================================
    '機能：顧客１レコード読込み
    '      既存データをテーブルに書き込む
    '
    '引数：
    '
    '戻値：
    '
    '
    '=========================================================================================
    Private Function OneDataRead(ByVal IntVal_GetStyle As NSD_PG_GoodsOrCustomer, ByVal Int64Val_RecodeNo As Long, ByRef Obj_Data() As Object) As Boolean
        ' Assigning the function name sets the return value, so the result stays False unless the
        ' read below succeeds.
        OneDataRead = False

        Try
            ' A fresh read/write descriptor is built for every call. Nothing is cached between
            ' reads.
            Dim ClsVal_ReadWriteInfo As NSD_PG_DataReadWriteInfo = New NSD_PG_DataReadWriteInfo

            ' Only the customer and goods styles configure the descriptor. The Nothing second
            ' argument is passed to both initializers alike.
            Select Case IntVal_GetStyle
                Case NSD_PG_GoodsOrCustomer.Style_Customer
                    Init_Customer_DataReadWriteInfo(ClsVal_ReadWriteInfo, Nothing)
                Case NSD_PG_GoodsOrCustomer.Style_Goods
                    Init_Goods_DataReadWriteInfo(ClsVal_ReadWriteInfo, Nothing)
            End Select

            ' The record number selects which stored record to read. Read_DataFile fills
            ' Obj_ClsData, using the table file list and link info that the initializer set up.
            If ClsPub_DataFile.Read_DataFile(ClsVal_ReadWriteInfo.Obj_ClsData, Nothing, ClsVal_ReadWriteInfo.Int_TableFileNoList, Int64Val_RecodeNo, Nothing, Nothing, ClsVal_ReadWriteInfo.Int_LinkDataInfo) Then
                ' The caller's array is replaced only on success, with a new two-element array
                ' (indices 0 and 1). A failed read leaves the caller's array as it was.
                ReDim Obj_Data(1)
                ' Only the first two loaded data objects are handed back. Anything Read_DataFile
                ' placed beyond index 1 is not returned.
                Obj_Data(0) = ClsVal_ReadWriteInfo.Obj_ClsData(0)
                Obj_Data(1) = ClsVal_ReadWriteInfo.Obj_ClsData(1)
                OneDataRead = True
            End If

        Catch ex As Exception
            ' Exceptions from initialization or reading become a False result, with no message or
            ' logging.
            OneDataRead = False
        End Try

        ' Returns the value accumulated in the function-name variable, which is False unless the
        ' read returned True.
        Return OneDataRead
    End Function

End Class
