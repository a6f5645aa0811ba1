' Moves one sales-slip detail row between the form's text boxes and goods records, in both
' directions. The two SetControl routines write a sports or turnaround goods record, plus prices
' from the shared common goods record, into the boxes of one row. They find each box by adding the
' item's position in the detail table, the slip table's text-box count and the detail table's
' text-box count times the row number. GetControl_GoodsInfo does the reverse: it builds a common
' record and a layout-specific record, picks the reading routine from the slip kind, and fills the
' arrays the caller gets back. GetControl_GoodsInfo_Hyakaten_01 is one of those reading routines;
' it locates each box through GetMeisaiTextIndex instead of adding the offsets itself.
Imports NSDSystemTable
Imports NSDSystemTableWrite


Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

#Region "売上伝票入力コントロールの値を登録情報にセットする"

    ''' <summary>
    ''' 売上伝票出力_明細行スポーツ情報 セット処理
    ''' </summary>
    ''' <param name="ClsRef_DKind">売上伝票の項目情報を格納したクラス</param>
    ''' <param name="IntVal_GyouNo">出力する行番号</param>
    ''' <param name="ClsVal_GoodsInfo">登録する明細行情報</param>
    ''' <param name="ClsVal_GoodsCommonInfo">登録する明細行情報</param>
    ''' <remarks></remarks>
    Private Sub SetControl_GoodsInfo_Sports(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                                        ByVal IntVal_GyouNo As Integer, _
                                                       ByVal ClsVal_GoodsInfo As NSDSystemTable.NSDTbl_GoodsSportsInfo, _
                                                       ByVal ClsVal_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)


        ' Writes the sports fields of one goods record into the text boxes of detail row
        ' IntVal_GyouNo on the slip described by ClsRef_DKind. Text fields come from
        ' ClsVal_GoodsInfo, and the price comes from ClsVal_GoodsCommonInfo. Boxes are written one
        ' at a time in the numeric order of the sports text-index enum.
        Dim cls_GoodsInfo As NSDSystemTable.NSDTbl_GoodsSportsInfo
        Dim ClsItemIndex As NSDSystemTableWrite.NSDTableItemIndexInfo
        Dim IntVal_TableIndex As Integer
        Dim Int_TableNo_Denpyo As NSDSystemTable.TableNo
        Dim Int_TableNo As NSDSystemTable.TableNo
        Dim Int_FieldMaxCount As Integer
        Dim Int_FieldMeisaiMaxCount As Integer
        Dim Int_GoodsCount As Integer
        ' Walks every integer from 0 up to the value of Txt_Tanka. Only values that match a case
        ' below lead to a box being written.
        Dim IntVal_ItemIndex As Integer
        Dim TextIndex As NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex
        Dim Str_Item As String
        Dim Val_TableIndex As Integer

        ' Any error ends the loop and is passed on to the caller; the boxes already written
        ' keep their new values.
        Try


            ' The same value must go to get_TableCtrlIndex and to both GetTableFieldMaxCount
            ' calls, so that the item positions and the two counts describe the same layout; the
            ' turnaround routine uses 9 in these places.
            Val_TableIndex = 8   'テーブル番号


            '売上伝票テーブル番号を取得する
            Int_TableNo_Denpyo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
            '売上明細テーブル番号を取得する
            Int_TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
            '売上明細テーブルの項目位置情報を取得
            ClsItemIndex = ClsPub_SystemTableWrite.get_TableCtrlIndex(CInt(Int_TableNo), Val_TableIndex)
            '売上伝票テーブルの項目の最大数を取得する
            Int_FieldMaxCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Int_TableNo_Denpyo, _
                                                                            Val_TableIndex, _
                                                                            NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, _
                                                                            NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            '売上明細テーブルの項目の最大数を取得する
            Int_FieldMeisaiMaxCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Int_TableNo, _
                                                                            Val_TableIndex, _
                                                                             NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, _
                                                                              NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            ' Starting at 0 means every enum value from the lowest up to Txt_Tanka is checked.
            IntVal_ItemIndex = 0
            Int_GoodsCount = 0
            ' This starting value is never used for a write, because every case that reaches the
            ' write sets TextIndex first.
            TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_DAtamagaki_LinkNo

            '取得するテーブル情報クラスがない場合は新規にオブジェクトを生成する
            If ClsVal_GoodsInfo Is Nothing Then
                ' With no sports record, the sports boxes are still written, with the values of a
                ' newly constructed record, so the loop runs the same way either way.
                cls_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsSportsInfo
            Else
                cls_GoodsInfo = ClsVal_GoodsInfo
            End If

            '変換先の項目が最後になるまで繰りかえす
            Do Until IntVal_ItemIndex > CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Tanka)
                '取得する項目を設定する
                Str_Item = Nothing

                '取得する項目を設定する
                Select Case IntVal_ItemIndex
                    ' Each mapped case sets both TextIndex, which picks the box position, and
                    ' Str_Item, which is the text to put there; the write after the Select uses
                    ' both.
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_HinName)
                        '品名
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_HinName
                        Str_Item = cls_GoodsInfo.Str_HinName
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_HinBan)
                        'コード？
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_HinBan
                        Str_Item = cls_GoodsInfo.Str_Hinban
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Kikaku)
                        '規格
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Kikaku
                        Str_Item = cls_GoodsInfo.Str_Kikaku
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size1)
                        'サイズ1
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size1
                        Str_Item = cls_GoodsInfo.Str_Size1
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size2)
                        'サイズ2
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size2
                        Str_Item = cls_GoodsInfo.Str_Size2
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size3)
                        'サイズ３
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size3
                        Str_Item = cls_GoodsInfo.Str_Size3
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size4)
                        'サイズ4
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Size4
                        Str_Item = cls_GoodsInfo.Str_Size4
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Unit)
                        '単位
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Unit
                        Str_Item = cls_GoodsInfo.Str_Tani
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Space)
                        '区欄
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Space
                        Str_Item = cls_GoodsInfo.Str_Kuran
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Bikou)
                        '備考
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Bikou
                        Str_Item = cls_GoodsInfo.Str_MeisaiBikou
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Tanka)
                        '単価
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Sports_Info_TextIndex.Txt_Tanka
                        ' The unit price comes from the common record, not the sports record.
                        ' ClsVal_GoodsCommonInfo is not checked for Nothing. If it is Nothing, the
                        ' exception ends the loop and only the boxes before this last item are filled.
                        Str_Item = ClsVal_GoodsCommonInfo.Str_Tanka1

                    ' Enum values with no case, such as Txt_DAtamagaki_LinkNo, write nothing. The
                    ' counter has to be raised before Continue Do, or the loop would test the same
                    ' value forever.
                    Case Else
                        IntVal_ItemIndex = IntVal_ItemIndex + 1
                        Continue Do
                End Select

                ' Box number = item position + slip field count + detail field count × row. For
                ' example, position 3, slip count 40, detail count 12 and row 2 give 3 + 40 + 24 =
                ' 67. Row 0 therefore sits directly after the slip's own boxes.
                IntVal_TableIndex = ClsItemIndex.Items(TextIndex)
                '売上伝票テーブル側の項目数を加算する
                IntVal_TableIndex = IntVal_TableIndex + Int_FieldMaxCount
                '売上明細テーブル側の項目数 * 取得行を加算する
                IntVal_TableIndex = IntVal_TableIndex + (Int_FieldMeisaiMaxCount * IntVal_GyouNo)

                'テキストボックスに値をセットする
                ClsRef_DKind.Cls_TextBox(IntVal_TableIndex).SetTextBox.Text = Str_Item

                '当コントロールの値を検証する
                Call TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(IntVal_TableIndex))

                'インデックスを増加させる
                IntVal_ItemIndex = IntVal_ItemIndex + 1
            Loop

        Catch ex As Exception
            ' A bare Throw keeps the original stack trace for the caller.
            Throw
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' 売上伝票出力_明細行転がし情報 セット処理
    ''' </summary>
    ''' <param name="ClsRef_DKind">売上伝票の項目情報を格納したクラス</param>
    ''' <param name="IntVal_GyouNo">出力する行番号</param>
    ''' <param name="ClsVal_GoodsInfo">登録する明細行情報</param>
    ''' <param name="ClsVal_GoodsCommonInfo">登録する明細行情報</param>
    ''' <remarks></remarks>
    Private Sub SetControl_GoodsInfo_Turnaround(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                                        ByVal IntVal_GyouNo As Integer, _
                                                       ByVal ClsVal_GoodsInfo As NSDSystemTable.NSDTbl_GoodsTurnaroundInfo, _
                                                       ByVal ClsVal_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)


        ' Writes the turnaround fields of one goods record into the text boxes of detail row
        ' IntVal_GyouNo. It works like the sports routine, but uses the turnaround enum and ends
        ' at Txt_BaikaTanka. Quantity and both prices come from the common record.
        Dim cls_GoodsInfo As NSDSystemTable.NSDTbl_GoodsTurnaroundInfo
        Dim ClsItemIndex As NSDSystemTableWrite.NSDTableItemIndexInfo
        Dim IntVal_TableIndex As Integer
        Dim Int_TableNo_Denpyo As NSDSystemTable.TableNo
        Dim Int_TableNo As NSDSystemTable.TableNo
        Dim Int_FieldMaxCount As Integer
        Dim Int_FieldMeisaiMaxCount As Integer
        Dim Int_GoodsCount As Integer
        Dim IntVal_ItemIndex As Integer
        Dim TextIndex As NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex
        Dim Str_Item As String
        Dim Val_TableIndex As Integer

        Try

            ' Selects the turnaround layout for the item-position lookup and both field counts;
            ' all three must use this same value.
            Val_TableIndex = 9   'テーブル番号


            '売上伝票テーブル番号を取得する
            Int_TableNo_Denpyo = NSDSystemTable.TableNo.Tbl_UriageDenpyou
            '売上明細テーブル番号を取得する
            Int_TableNo = NSDSystemTable.TableNo.Tbl_UriageMeisai
            '売上明細テーブルの項目位置情報を取得
            ClsItemIndex = ClsPub_SystemTableWrite.get_TableCtrlIndex(CInt(Int_TableNo), Val_TableIndex)
            '売上伝票テーブルの項目の最大数を取得する
            Int_FieldMaxCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Int_TableNo_Denpyo, _
                                                                            Val_TableIndex, _
                                                                            NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, _
                                                                            NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            '売上明細テーブルの項目の最大数を取得する
            Int_FieldMeisaiMaxCount = ClsPub_SystemTableWrite.GetTableFieldMaxCount(Int_TableNo, _
                                                                            Val_TableIndex, _
                                                                             NSDSystemTableWrite.NSD_MAX_INDEX_STYLE.Style_TextBoxCount, _
                                                                              NSDSystemTableWrite.NSD_HEADER_FOOTER_MAX_INDEX_STYLE.Style_Normal)
            IntVal_ItemIndex = 0
            Int_GoodsCount = 0
            TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_DAtamagaki_LinkNo

            '取得するテーブル情報クラスがない場合は新規にオブジェクトを生成する
            If ClsVal_GoodsInfo Is Nothing Then
                ' A missing turnaround record is replaced by a new, empty one so that every text
                ' field still gets written. The common record gets no such replacement.
                cls_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsTurnaroundInfo
            Else
                cls_GoodsInfo = ClsVal_GoodsInfo
            End If

            '変換先の項目が最後になるまで繰りかえす
            Do Until IntVal_ItemIndex > CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_BaikaTanka)
                '取得する項目を設定する
                Str_Item = Nothing

                '取得する項目を設定する
                Select Case IntVal_ItemIndex
                    ' Cases are matched by value, so the boxes are filled in the numeric order of
                    ' the enum, whatever order the cases are listed in.
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_HinName)
                        '品名
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_HinName
                        Str_Item = cls_GoodsInfo.Str_HinName

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Kikaku)
                        '規格
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Kikaku
                        Str_Item = cls_GoodsInfo.Str_Kikaku

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_GoodsCode)
                        '商品コード
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_GoodsCode
                        Str_Item = cls_GoodsInfo.Str_SCode

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Color)
                        '色
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Color
                        Str_Item = cls_GoodsInfo.Str_Color

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Size)
                        'サイズ
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Size
                        Str_Item = cls_GoodsInfo.Str_Size

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Unit)
                        '単位
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Unit
                        Str_Item = cls_GoodsInfo.Str_Tani

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Bikou)
                        '備考
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_Bikou
                        Str_Item = cls_GoodsInfo.Str_MeisaiBikou

                    ' Quantity per pack, cost price and selling price come from the common record,
                    ' which is not checked for Nothing. A Nothing there throws on the first of
                    ' these items, and the remaining boxes stay unset.
                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_IriSuu)
                        '入数
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_IriSuu
                        Str_Item = ClsVal_GoodsCommonInfo.Str_Irisuu1

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_GenkaTanka)
                        '原価単価
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_GenkaTanka
                        Str_Item = ClsVal_GoodsCommonInfo.Str_GenkaTanka1

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_BaikaTanka)
                        '売価単価
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Turnaround_Info_TextIndex.Txt_BaikaTanka
                        ' This is the same common-record field that the sports routine writes as
                        ' its unit price.
                        Str_Item = ClsVal_GoodsCommonInfo.Str_Tanka1

                    ' Skipped enum values must raise the counter before Continue Do, or the loop
                    ' never ends.
                    Case Else
                        IntVal_ItemIndex = IntVal_ItemIndex + 1
                        Continue Do
                End Select


                ' Uses the same offset formula as the sports routine, with the counts looked up
                ' for this layout.
                IntVal_TableIndex = ClsItemIndex.Items(TextIndex)
                '売上伝票テーブル側の項目数を加算する
                IntVal_TableIndex = IntVal_TableIndex + Int_FieldMaxCount
                '売上明細テーブル側の項目数 * 取得行を加算する
                IntVal_TableIndex = IntVal_TableIndex + (Int_FieldMeisaiMaxCount * IntVal_GyouNo)

                'テキストボックスに値をセットする
                ClsRef_DKind.Cls_TextBox(IntVal_TableIndex).SetTextBox.Text = Str_Item

                '当コントロールの値を検証する
                Call TextBox_LostFocus_Sub(ClsRef_DKind.Cls_TextBox(IntVal_TableIndex))

                'インデックスを増加させる
                IntVal_ItemIndex = IntVal_ItemIndex + 1
            Loop

        Catch ex As Exception
            ' The error reaches the caller unchanged; boxes written before it keep their new text.
            Throw
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' 売上伝票出力_明細行情報 取得処理
    ''' </summary>
    ''' <param name="ClsVal_DKind">売上伝票の項目情報を格納したクラス</param>
    ''' <param name="IntVal_GyouNo">出力する行番号</param>
    ''' <param name="ClsRef_Goods">取得する明細行情報</param>
    ''' <param name="IntRef_TableNo">取得する明細行情報のテーブル番号</param>
    ''' <remarks></remarks>
    Private Sub GetControl_GoodsInfo(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                     ByVal IntVal_GyouNo As Integer, _
                                     ByRef ClsRef_Goods() As Object, _
                                     ByRef IntRef_TableNo() As NSDSystemTable.TableNo)

        ' Reads one detail row back from the form into two records. Slot 0 of ClsRef_Goods holds
        ' the common goods record, and slot 1 holds the layout-specific record for the slip kind.
        ' IntRef_TableNo gives the table number for each slot, at the same index.
        Dim StrClass As NSDClass.NSD_StringInfo = Nothing
        Try

            '備考、単価１〜２を格納したオブジェクトを生成する
            ReDim ClsRef_Goods(1)
            ' ReDim throws away whatever arrays the caller passed in and makes two fresh elements
            ' in each, so slot 1 starts as Nothing.
            ReDim IntRef_TableNo(1)
            StrClass = New NSDClass.NSD_StringInfo()
            ' The common record is created here, before any reading routine runs, because those
            ' routines write prices into it without creating it themselves.
            ClsRef_Goods(0) = New NSDSystemTable.NSDTbl_GoodsCommonInfo
            IntRef_TableNo(0) = NSDSystemTable.TableNo.Tbl_GoodsCommonInfo


            '売上伝票書式種類を取得する
            Select Case ClsVal_DKind.Int_Kind
                ' Each reading routine gets slot 1 (still Nothing) and slot 0 by reference. It
                ' creates the layout record, and the record is stored back into slot 1 when the
                ' call returns.
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                    '百貨店 01 売上伝票


                    '明細行情報を取得する()
                    Call GetControl_GoodsInfo_Hyakaten_01(ClsVal_DKind, IntVal_GyouNo, _
             ClsRef_Goods(1), _
             ClsRef_Goods(0))
                    ' The table number in slot 1 must name the same table type as the record just
                    ' stored, so that callers can pair the two arrays by index.
                    IntRef_TableNo(1) = NSDSystemTable.TableNo.Tbl_GoodsHyakaten1Info


                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                    '百貨店 02 売上伝票


                    '明細行情報を取得する()
                    Call GetControl_GoodsInfo_Hyakaten_02(ClsVal_DKind, IntVal_GyouNo, _
             ClsRef_Goods(1), _
             ClsRef_Goods(0))
                    IntRef_TableNo(1) = NSDSystemTable.TableNo.Tbl_GoodsHyakaten02Info

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                    '家具 売上伝票


                    '明細行情報を取得する()
                    Call GetControl_GoodsInfo_Kagu(ClsVal_DKind, IntVal_GyouNo, _
             ClsRef_Goods(1), _
             ClsRef_Goods(0))
                    IntRef_TableNo(1) = NSDSystemTable.TableNo.Tbl_GoodsKaguInfo

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                    '貸衣裳 売上伝票

                    '明細行情報を取得する()
                    Call GetControl_GoodsInfo_Kashi(ClsVal_DKind, IntVal_GyouNo, _
                 ClsRef_Goods(1), _
                  ClsRef_Goods(0))

                    IntRef_TableNo(1) = NSDSystemTable.TableNo.Tbl_GoodsKashiInfo

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                    '行器材 売上伝票

                    '明細行情報を取得する()
                    Call GetControl_GoodsInfo_Gyousai(ClsVal_DKind, IntVal_GyouNo, _
                 ClsRef_Goods(1), _
                  ClsRef_Goods(0))

                    IntRef_TableNo(1) = NSDSystemTable.TableNo.Tbl_GoodsGyousaiInfo

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                    'C型伝票

                    '明細行情報を取得する()
                    Call GetControl_GoodsInfo_Type_C(ClsVal_DKind, IntVal_GyouNo, _
                 ClsRef_Goods(1), _
                  ClsRef_Goods(0))

                    IntRef_TableNo(1) = NSDSystemTable.TableNo.Tbl_GoodsTypeCInfo

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                    'E型伝票

                    '明細行情報を取得する()
                    Call GetControl_GoodsInfo_Type_E(ClsVal_DKind, IntVal_GyouNo, _
                 ClsRef_Goods(1), _
                  ClsRef_Goods(0))

                    IntRef_TableNo(1) = NSDSystemTable.TableNo.Tbl_GoodsTypeEInfo


                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                    'スポーツ売上伝票

                    '明細行情報を取得する()
                    Call GetControl_GoodsInfo_Sports(ClsVal_DKind, IntVal_GyouNo, _
                 ClsRef_Goods(1), _
                  ClsRef_Goods(0))

                    IntRef_TableNo(1) = NSDSystemTable.TableNo.Tbl_GoodsSportsInfo

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                    '転がし

                    '明細行情報を取得する()
                    Call GetControl_GoodsInfo_Turnaround(ClsVal_DKind, IntVal_GyouNo, _
                 ClsRef_Goods(1), _
                  ClsRef_Goods(0))

                    IntRef_TableNo(1) = NSDSystemTable.TableNo.Tbl_GoodsTurnaroundInfo

            End Select

            ' The name and memo are set on the common record only after the reading routine has
            ' filled slot 1, because the name is copied from that record.
            With CType(ClsRef_Goods(0), NSDSystemTable.NSDTbl_GoodsCommonInfo)


                ' Each cast must match the type that the layout routine stored in slot 1. A
                ' mismatch is shown in a message, and both the name and the memo
                ' stay unset.
                Select Case ClsVal_DKind.Int_Kind
                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                        '百貨店 01 売上伝票
                        .Str_RName = CType(ClsRef_Goods(1), NSDSystemTable.NSDTbl_GoodsHyakaten1Info).Str_HinName


                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                        '百貨店 02 売上伝票
                        .Str_RName = CType(ClsRef_Goods(1), NSDSystemTable.NSDTbl_GoodsHyakaten02Info).Str_HinName

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                        '家具 売上伝票
                        .Str_RName = CType(ClsRef_Goods(1), NSDSystemTable.NSDTbl_GoodsKaguInfo).Str_HinName

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                        '貸衣裳 売上伝票
                        .Str_RName = CType(ClsRef_Goods(1), NSDSystemTable.NSDTbl_GoodsKashiInfo).Str_HinName

                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                        '行器材 売上伝票
                        .Str_RName = CType(ClsRef_Goods(1), NSDSystemTable.NSDTbl_GoodsGyousaiInfo).Str_HinName
                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                        'C型伝票
                        .Str_RName = CType(ClsRef_Goods(1), NSDSystemTable.NSDTbl_GoodsTypeCInfo).Str_HinName
                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                        'E型伝票
                        .Str_RName = CType(ClsRef_Goods(1), NSDSystemTable.NSDTbl_GoodsTypeEInfo).Str_HinName
                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                        'スポーツ売上伝票
                        .Str_RName = CType(ClsRef_Goods(1), NSDSystemTable.NSDTbl_GoodsSportsInfo).Str_HinName
                    Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                        '転がし
                        .Str_RName = CType(ClsRef_Goods(1), NSDSystemTable.NSDTbl_GoodsTurnaroundInfo).Str_HinName
                        ' For turnaround slips the name joins the product name and the
                        ' specification with one space. For example, "Shirt" and "" give "Shirt "
                        ' before NSDTrim.
                        .Str_RName = .Str_RName & " " & CType(ClsRef_Goods(1), NSDSystemTable.NSDTbl_GoodsTurnaroundInfo).Str_Kikaku
                        ' NSDTrim runs on the joined name, which covers the case of an empty
                        ' specification.
                        .Str_RName = StrClass.NSDTrim(.Str_RName)
                End Select


                ' The memo is set for every slip kind, even one that matched no case above. In
                ' that case slot 1 stays Nothing and IntRef_TableNo(1) keeps the enum's zero
                ' value.
                .Str_Memo = "外部データから取り込んだデータ"
            End With
        Catch ex As Exception
            ' The error is shown to the user and not passed on, so the caller still gets the
            ' arrays as filled up to the point of failure.
            NSDMsgBox(ex.Message, MessageBoxButtons.OK, Nothing, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, Me)
        Finally
            ' The string helper is disposed whether or not an error occurred.
            If Not StrClass Is Nothing Then
                StrClass.Dispose()
                StrClass = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 売上伝票出力_明細行百貨店01情報 取得処理
    ''' </summary>
    ''' <param name="ClsVal_DKind">売上伝票の項目情報を格納したクラス</param>
    ''' <param name="IntVal_GyouNo">出力する行番号</param>
    ''' <param name="ClsRef_GoodsInfo">取得する明細行情報</param>
    ''' <param name="ClsRef_GoodsCommonInfo">取得する明細行情報</param>
    ''' <remarks></remarks>
    Private Sub GetControl_GoodsInfo_Hyakaten_01(ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo, _
                                                 ByVal IntVal_GyouNo As Integer, _
                                               ByRef ClsRef_GoodsInfo As NSDSystemTable.NSDTbl_GoodsHyakaten1Info, _
                                                 ByRef ClsRef_GoodsCommonInfo As NSDSystemTable.NSDTbl_GoodsCommonInfo)


        ' Header kind 1 is passed to GetMeisaiTextIndex for every field read here.
        Dim ValIdx_Denpyou As Integer = 1  '売上伝票の時は１
        Dim IntVal_ItemIndex As Integer
        Dim IntVal_GoodsMeisaiTextBoxIndex As Integer

        'コントロール位置を格納する
        Dim TextIndex As NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex
        ' The loop starts at the lowest enum value; TextIndex is always set before any read.
        IntVal_ItemIndex = 0
        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_DAtamagaki_LinkNo

        Try


            '取得するテーブル情報クラスがない場合は新規にオブジェクトを生成する
            If ClsRef_GoodsInfo Is Nothing Then
                ' Only the layout record is created here. ClsRef_GoodsCommonInfo must already
                ' exist, or the two price reads throw; GetControl_GoodsInfo creates it first.
                ClsRef_GoodsInfo = New NSDSystemTable.NSDTbl_GoodsHyakaten1Info
            End If

            ' Checks every value up to Txt_BaikaTanka. Values with no case match nothing in the
            ' Select, and the loop simply moves on.
            While IntVal_ItemIndex <= CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_BaikaTanka)

                Select Case IntVal_ItemIndex

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_Field_A)
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_Field_A

                        ' GetMeisaiTextIndex turns the header kind, the item's enum value and the
                        ' row number into the index of the text box. In each case here,
                        ' CInt(TextIndex) equals the current counter value.
                        IntVal_GoodsMeisaiTextBoxIndex = Me.GetMeisaiTextIndex(CType(ValIdx_Denpyou, NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND), CInt(TextIndex), IntVal_GyouNo)
                        ' Every field is read with Type_String and converted with CStr, so the
                        ' record stores the box text and does not parse it as a number.
                        ClsRef_GoodsInfo.Str_A = CStr(GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_GoodsMeisaiTextBoxIndex))

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_HinName)
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_HinName

                        IntVal_GoodsMeisaiTextBoxIndex = Me.GetMeisaiTextIndex(CType(ValIdx_Denpyou, NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND), CInt(TextIndex), IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_HinName = CStr(GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_GoodsMeisaiTextBoxIndex))

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_Unit)
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_Unit

                        IntVal_GoodsMeisaiTextBoxIndex = Me.GetMeisaiTextIndex(CType(ValIdx_Denpyou, NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND), CInt(TextIndex), IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Unit = CStr(GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_GoodsMeisaiTextBoxIndex))


                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_Hikiai)
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_Hikiai

                        IntVal_GoodsMeisaiTextBoxIndex = Me.GetMeisaiTextIndex(CType(ValIdx_Denpyou, NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND), CInt(TextIndex), IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_Hikiai = CStr(GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_GoodsMeisaiTextBoxIndex))

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_Field_D)
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_Field_D

                        IntVal_GoodsMeisaiTextBoxIndex = Me.GetMeisaiTextIndex(CType(ValIdx_Denpyou, NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND), CInt(TextIndex), IntVal_GyouNo)
                        ClsRef_GoodsInfo.Str_MeisaiD = CStr(GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_GoodsMeisaiTextBoxIndex))


                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_GenkaTanka)
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_GenkaTanka

                        IntVal_GoodsMeisaiTextBoxIndex = Me.GetMeisaiTextIndex(CType(ValIdx_Denpyou, NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND), CInt(TextIndex), IntVal_GyouNo)
                        ' The cost price goes into the shared common record, not the
                        ' department-store record. This is the same field the turnaround writer
                        ' uses for its cost-price box.
                        ClsRef_GoodsCommonInfo.Str_GenkaTanka1 = CStr(GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_GoodsMeisaiTextBoxIndex))

                    Case CInt(NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_BaikaTanka)
                        TextIndex = NSDSystemTableWrite.NSD_Uriage_Meisai_Hyakaten01_Info_TextIndex.Txt_BaikaTanka

                        IntVal_GoodsMeisaiTextBoxIndex = Me.GetMeisaiTextIndex(CType(ValIdx_Denpyou, NSD_DenpyoDataInfo.NSD_URIAGE_DENPYOU_HEADER_KIND), CInt(TextIndex), IntVal_GyouNo)
                        ' The selling price also goes into the common record's Str_Tanka1, which
                        ' GetControl_GoodsInfo passes back in slot 0.
                        ClsRef_GoodsCommonInfo.Str_Tanka1 = CStr(GetControl_TextValue(NSDStrcInfo.NSD_FieldType.Type_String, ClsVal_DKind, IntVal_GoodsMeisaiTextBoxIndex))

                End Select


                ' An error leaves only the fields read before it filled in.
                IntVal_ItemIndex = IntVal_ItemIndex + 1
            End While

        Catch ex As Exception
            ' Rethrowing passes the error to GetControl_GoodsInfo, which shows it in a message and
            ' does not set the name.
            Throw
        End Try
    End Sub

#End Region

End Class
