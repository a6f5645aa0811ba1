Option Strict On
Option Explicit On

Partial Public Class Dialog_SettingReadDataStyle
    Inherits System.Windows.Forms.Form

#Region "コントロールをデータ情報に反映(商品)"

    ''' <summary>
    ''' コントロールをデータ情報に反映(商品)
    ''' </summary>
    ''' <param name="BlnVal_Set">データ情報反映有無(True:CLS→コントロール反映  False:コントロール→CLS反映)</param>
    Private Sub SetCtrl_All_Goods(ByVal BlnVal_Set As Boolean)

        ' An exception ends the method in the empty Catch below. Fields copied before it keep
        ' their new values and the rest stay as they were.
        Try

            ' True fills the combo from the stored setting of the current slip type; False
            ' stores the chosen item back into that slip type's field.
            If (BlnVal_Set = True) Then

                '==========================================================
                'コンボボックス初期化
                '==========================================================
                Dim Int_ComboLoopCnt As Integer = 0
                ' Int_ComboLoopCnt2 ends as the index to select, taken from the index that Add
                ' returned for the matching item.
                Dim Int_ComboLoopCnt2 As Integer = 0
                ' Int_AddIndex takes the position that Items.Add reports for each new item. After
                ' the Clear below, that position equals Int_ComboLoopCnt unless the combo's Sorted
                ' property is on. In that case Add returns the sorted position, and recording the
                ' returned value keeps the selection on the matching item either way.
                Dim Int_AddIndex As Integer = 0
                ' Everything from here to End With acts on Cmb_GetGoods, so the Items calls and
                ' the final SelectedIndex all refer to this one combo. On a given call, only one
                ' of the Case branches below adds items to it.
                With Cmb_GetGoods
                    ' Clearing first makes each item's index equal its Case number and keeps
                    ' repeated loads from adding duplicates.
                    .Items.Clear()
                    ' Only the list for IntCls_HeaderKind is built, because each slip type has
                    ' its own enum and its own stored field.
                    Select Case Me.IntCls_HeaderKind

                        ' Hyakaten01 builds five choices, indexes 0 to 4. Item name matches item
                        ' name and column A matches column A, and the same two slip fields are
                        ' also matched against the ledger's import code.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten01
                            ' Both counters are reset at the top of every branch, so each branch
                            ' builds its own list from Case 0 regardless of the declarations
                            ' above.
                            Int_ComboLoopCnt = 0
                            Int_ComboLoopCnt2 = 0
                            ' Items are added in Case order until Case Else leaves the loop,
                            ' so a new choice needs the next free Case number before Case
                            ' Else. Case 0 is always the no-link choice.
                            While (True)

                                '表示内容,内部ID
                                Dim Str_Text As String = Nothing
                                ' Enum_Value has this slip type's own enum type, so each branch
                                ' compares values of the enum that belongs to its field. Every
                                ' path through the Select Case below either assigns it or leaves
                                ' the loop, so no item is added without a value.
                                Dim Enum_Value As NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01

                                ' For this branch, counts 0 to 4 each add one item and count 5
                                ' reaches Case Else. The loop ends with five items in the list and
                                ' Int_ComboLoopCnt at 5.
                                Select Case Int_ComboLoopCnt
                                    Case 0
                                        Str_Text = "連動なし"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_NotGet
                                    Case 1
                                        Str_Text = "伝票の品名 = 商品台帳の品名"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName
                                    Case 2
                                        Str_Text = "伝票のA欄 = 商品台帳のA欄"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A
                                    Case 3
                                        Str_Text = "伝票の品名 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_HinName_Torikomi
                                    Case 4
                                        Str_Text = "伝票のA欄 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01.Style_A_Torikomi
                                    Case Else
                                        ' Exit While leaves before the Add below, so Case Else
                                        ' never adds an item, and the list holds exactly the Cases
                                        ' numbered before it.
                                        Exit While
                                End Select

                                ' Each item's Data carries the enum value, and the save branch
                                ' reads that value back.
                                Int_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_Text, Enum_Value))

                                ' A stored value that matches no item leaves the index at 0,
                                ' so the no-link item is shown. If two items carried the same
                                ' value, the later one would be selected.
                                If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Hyakaten01 = Enum_Value) Then
                                    '要素番号退避
                                    Int_ComboLoopCnt2 = Int_AddIndex
                                End If

                                ' This increment is the only thing that moves the loop toward Case
                                ' Else. Without it, While (True) would keep adding the Case 0 item
                                ' and never return.
                                Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                            End While

                        ' Hyakaten02 also builds five choices, but indexes 2 and 4 match on the
                        ' goods code instead of column A.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten02
                            Int_ComboLoopCnt = 0
                            Int_ComboLoopCnt2 = 0
                            While (True)

                                '表示内容,内部ID
                                Dim Str_Text As String = Nothing
                                Dim Enum_Value As NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten02

                                Select Case Int_ComboLoopCnt
                                    Case 0
                                        Str_Text = "連動なし"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten02.Style_NotGet
                                    Case 1
                                        Str_Text = "伝票の品名 = 商品台帳の品名"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten02.Style_HinName
                                    Case 2
                                        Str_Text = "伝票の商品コード = 商品台帳の商品コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten02.Style_SyouhinCode
                                    Case 3
                                        Str_Text = "伝票の品名 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten02.Style_HinName_Torikomi
                                    Case 4
                                        Str_Text = "伝票の商品コード = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten02.Style_SyouhinCode_Torikomi
                                    Case Else
                                        Exit While
                                End Select

                                Int_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_Text, Enum_Value))

                                ' Suppose Int_GoodsConvert_Hyakaten02 holds Style_SyouhinCode. The
                                ' match happens at count 2, Add has just returned 2, and index 2
                                ' is selected once the loop ends.
                                If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Hyakaten02 = Enum_Value) Then
                                    '要素番号退避
                                    Int_ComboLoopCnt2 = Int_AddIndex
                                End If

                                Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                            End While

                        ' Kagu builds five choices, with the specification field (規格) at indexes 2
                        ' and 4.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu

                            Int_ComboLoopCnt = 0
                            Int_ComboLoopCnt2 = 0
                            While (True)

                                '表示内容,内部ID
                                Dim Str_Text As String = Nothing
                                Dim Enum_Value As NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kagu

                                Select Case Int_ComboLoopCnt
                                    Case 0
                                        Str_Text = "連動なし"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kagu.Style_NotGet
                                    Case 1
                                        Str_Text = "伝票の品名 = 商品台帳の品名"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kagu.Style_HinName
                                    Case 2
                                        Str_Text = "伝票の規格 = 商品台帳の規格"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kagu.Style_Kikaku
                                    Case 3
                                        Str_Text = "伝票の品名 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kagu.Style_HinName_Torikomi
                                    Case 4
                                        Str_Text = "伝票の規格 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kagu.Style_Kikaku_Torikomi
                                    Case Else
                                        Exit While
                                End Select

                                Int_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_Text, Enum_Value))

                                ' A stored Style_Kikaku_Torikomi matches at count 4, so the fifth
                                ' and last item, index 4, is selected.
                                If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Kagu = Enum_Value) Then
                                    '要素番号退避
                                    Int_ComboLoopCnt2 = Int_AddIndex
                                End If

                                Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                            End While

                        ' Kashi builds five choices, with the common code at indexes 2 and 4.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kashi

                            Int_ComboLoopCnt = 0
                            Int_ComboLoopCnt2 = 0
                            While (True)

                                '表示内容,内部ID
                                Dim Str_Text As String = Nothing
                                Dim Enum_Value As NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kashi

                                Select Case Int_ComboLoopCnt
                                    Case 0
                                        Str_Text = "連動なし"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kashi.Style_NotGet
                                    Case 1
                                        Str_Text = "伝票の品名 = 商品台帳の品名"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kashi.Style_HinName
                                    Case 2
                                        Str_Text = "伝票の共通コード = 商品台帳の共通コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kashi.Style_CommonCode
                                    Case 3
                                        Str_Text = "伝票の品名 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kashi.Style_HinName_Torikomi
                                    Case 4
                                        Str_Text = "伝票の共通コード = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Kashi.Style_CommonCode_Torikomi
                                    Case Else
                                        Exit While
                                End Select

                                Int_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_Text, Enum_Value))

                                ' Only Int_GoodsConvert_Kashi is compared here, so the stored
                                ' choices of the other slip types neither affect this list nor
                                ' change.
                                If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Kashi = Enum_Value) Then
                                    '要素番号退避
                                    Int_ComboLoopCnt2 = Int_AddIndex
                                End If

                                Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                            End While

                        ' Gyousai offers only three choices, indexes 0 to 2.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Gyousai

                            Int_ComboLoopCnt = 0
                            Int_ComboLoopCnt2 = 0
                            ' Counts 0, 1 and 2 add items and count 3 reaches Case Else, so the
                            ' Gyousai list ends with three items.
                            While (True)

                                '表示内容,内部ID
                                Dim Str_Text As String = Nothing
                                Dim Enum_Value As NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Gyousai

                                Select Case Int_ComboLoopCnt
                                    Case 0
                                        Str_Text = "連動なし"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Gyousai.Style_NotGet
                                    Case 1
                                        Str_Text = "伝票の品名 = 商品台帳の品名"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Gyousai.Style_HinName
                                    Case 2
                                        Str_Text = "伝票の品名 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Gyousai.Style_HinName_Torikomi
                                    Case Else
                                        Exit While
                                End Select

                                Int_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_Text, Enum_Value))

                                If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Gyousai = Enum_Value) Then
                                    '要素番号退避
                                    Int_ComboLoopCnt2 = Int_AddIndex
                                End If

                                Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                            End While

                        ' TypeC builds the same three choices as Gyousai, matching the item name
                        ' directly or through the import code. It reads and writes its own field,
                        ' Int_GoodsConvert_TypeC.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_C

                            Int_ComboLoopCnt = 0
                            Int_ComboLoopCnt2 = 0
                            While (True)

                                '表示内容,内部ID
                                Dim Str_Text As String = Nothing
                                Dim Enum_Value As NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeC

                                Select Case Int_ComboLoopCnt
                                    Case 0
                                        Str_Text = "連動なし"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeC.Style_NotGet
                                    Case 1
                                        Str_Text = "伝票の品名 = 商品台帳の品名"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeC.Style_HinName
                                    Case 2
                                        Str_Text = "伝票の品名 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeC.Style_HinName_Torikomi
                                    Case Else
                                        Exit While
                                End Select

                                Int_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_Text, Enum_Value))

                                If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_TypeC = Enum_Value) Then
                                    '要素番号退避
                                    Int_ComboLoopCnt2 = Int_AddIndex
                                End If

                                Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                            End While

                        ' TypeE offers seven choices, indexes 0 to 6, matching by code, name
                        ' or model number, each directly or through the import code.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_E

                            Int_ComboLoopCnt = 0
                            Int_ComboLoopCnt2 = 0
                            While (True)

                                '表示内容,内部ID
                                Dim Str_Text As String = Nothing
                                Dim Enum_Value As NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeE

                                ' Counts 0 to 6 add seven items and count 7 exits. A stored
                                ' Style_Kataban_Torikomi is matched at count 6 and selects the
                                ' last item.
                                Select Case Int_ComboLoopCnt
                                    Case 0
                                        Str_Text = "連動なし"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeE.Style_NotGet
                                    Case 1
                                        Str_Text = "伝票の商品コード = 商品台帳の商品コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeE.Style_SyouhinCode
                                    Case 2
                                        Str_Text = "伝票の商品名 = 商品台帳の商品名"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeE.Style_SyouhinName
                                    Case 3
                                        Str_Text = "伝票の型番 = 商品台帳の型番"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeE.Style_Kataban
                                    Case 4
                                        Str_Text = "伝票の商品コード = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeE.Style_SyouhinCode_Torikomi
                                    Case 5
                                        Str_Text = "伝票の商品名 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeE.Style_SyouhinName_Torikomi
                                    Case 6
                                        Str_Text = "伝票の型番 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_TypeE.Style_Kataban_Torikomi
                                    Case Else
                                        Exit While
                                End Select

                                Int_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_Text, Enum_Value))

                                If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_TypeE = Enum_Value) Then
                                    '要素番号退避
                                    Int_ComboLoopCnt2 = Int_AddIndex
                                End If

                                Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                            End While

                        ' Sports builds five choices, with the item number (品番) at indexes 2 and
                        ' 4.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Sports

                            Int_ComboLoopCnt = 0
                            Int_ComboLoopCnt2 = 0
                            While (True)

                                '表示内容,内部ID
                                Dim Str_Text As String = Nothing
                                Dim Enum_Value As NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Sports

                                Select Case Int_ComboLoopCnt
                                    Case 0
                                        Str_Text = "連動なし"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Sports.Style_NotGet
                                    Case 1
                                        Str_Text = "伝票の品名 = 商品台帳の品名"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Sports.Style_HinName
                                    Case 2
                                        Str_Text = "伝票の品番 = 商品台帳の品番"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Sports.Style_HinBan
                                    Case 3
                                        Str_Text = "伝票の品名 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Sports.Style_HinName_Torikomi
                                    Case 4
                                        Str_Text = "伝票の品番 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Sports.Style_HinBan_Torikomi
                                    Case Else
                                        Exit While
                                End Select

                                Int_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_Text, Enum_Value))

                                ' A stored Style_HinBan matches at count 2 and selects index 2. A
                                ' stored Style_NotGet matches at count 0, which gives the same
                                ' index 0 as an unmatched value.
                                If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Sports = Enum_Value) Then
                                    '要素番号退避
                                    Int_ComboLoopCnt2 = Int_AddIndex
                                End If

                                Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                            End While

                        ' Turnaround offers eleven choices, indexes 0 to 10. The upper and
                        ' lower goods codes are matched as separate choices.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Turnaround

                            Int_ComboLoopCnt = 0
                            Int_ComboLoopCnt2 = 0
                            While (True)

                                '表示内容,内部ID
                                Dim Str_Text As String = Nothing
                                Dim Enum_Value As NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround

                                ' Counts 0 to 10 add eleven items and count 11 exits. A stored
                                ' Style_GoodsCode2_Torikomi is matched at count 10 and selects the
                                ' last item.
                                Select Case Int_ComboLoopCnt
                                    Case 0
                                        Str_Text = "連動なし"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_NotGet
                                    Case 1
                                        Str_Text = "伝票の品名 = 商品台帳の品名"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_HinName
                                    Case 2
                                        Str_Text = "伝票の規格 = 商品台帳の規格"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_Kikaku
                                    Case 3
                                        Str_Text = "伝票の商品コード = 商品台帳の商品コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_GoodsCode
                                    Case 4
                                        Str_Text = "伝票の品名 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_HinName_Torikomi
                                    Case 5
                                        Str_Text = "伝票の規格 = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_Kikaku_Torikomi
                                    Case 6
                                        Str_Text = "伝票の商品コード = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_GoodsCode_Torikomi
                                    Case 7
                                        Str_Text = "伝票の商品コード(上段) = 商品台帳の商品コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_GoodsCode1_GoodsCode
                                    Case 8
                                        Str_Text = "伝票の商品コード(下段) = 商品台帳の商品コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_GoodsCode2_GoodsCode
                                    Case 9
                                        Str_Text = "伝票の商品コード(上段) = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_GoodsCode1_Torikomi
                                    Case 10
                                        Str_Text = "伝票の商品コード(下段) = 商品台帳のデータ取込コード"
                                        Enum_Value = NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Turnaround.Style_GoodsCode2_Torikomi
                                    Case Else
                                        Exit While
                                End Select

                                Int_AddIndex = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(Str_Text, Enum_Value))

                                If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Turnaround = Enum_Value) Then
                                    '要素番号退避
                                    Int_ComboLoopCnt2 = Int_AddIndex
                                End If

                                Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                            End While

                    End Select

                    ' For a header kind with no Case, the list stays empty, so setting index 0
                    ' throws ArgumentOutOfRangeException, which the Catch absorbs.
                    .SelectedIndex = Int_ComboLoopCnt2

                End With

            Else
                ' With nothing selected this is Nothing and reading .Data throws, so no field
                ' is changed.
                With DirectCast(Me.Cmb_GetGoods.SelectedItem, NSDClass.NSD_CommonItemDataInfo)
                    ' This Select Case picks the same field that the load branch compared against
                    ' for the current header kind, so a save after a load writes back to the field
                    ' it was read from. For a header kind with no Case, nothing is written and the
                    ' call ends normally.
                    Select Case Me.IntCls_HeaderKind
                        ' Only the branch for the current header kind runs, so the other slip
                        ' types' fields keep their stored values on every save.
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten01
                            ' The field receives the value from the selected item's Data, not
                            ' its index, so reordering the Cases keeps saved settings valid.
                            Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Hyakaten01 = CType(.Data, NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01)
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Hyakaten02
                            Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Hyakaten02 = CType(.Data, NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01)
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kagu
                            Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Kagu = CType(.Data, NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01)
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Kashi
                            Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Kashi = CType(.Data, NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01)
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Gyousai
                            Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Gyousai = CType(.Data, NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01)
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_C
                            Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_TypeC = CType(.Data, NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01)
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Type_E
                            Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_TypeE = CType(.Data, NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01)
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Sports
                            Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Sports = CType(.Data, NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01)
                        Case NSD_DenpyoDataInfo.NSD_DENPYOU_HEADER_KIND.D_Turnaround
                            Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_GoodsConvert_Turnaround = CType(.Data, NSD_DenpyoDataInfo.NSD_CONVERT_GOODS_Hyakaten01)
                    End Select
                End With
            End If

        Catch ex As Exception
        Finally
        End Try

    End Sub

#End Region

#Region "コントロールをデータ情報に反映(チェックマーク)"

    ''' <summary>
    ''' コントロールをデータ情報に反映(チェックマーク)
    ''' </summary>
    ''' <param name="BlnVal_Set">データ情報反映有無(True:CLS→コントロール反映  False:コントロール→CLS反映)</param>
    Private Sub SetCtrl_All_GetDataMark(ByVal BlnVal_Set As Boolean)

        ' Loads or stores whether processed records get an imported mark, the record-side
        ' state and mark text, and the CSV mark style, column and mark text.
        Try

            ' The True path loads the controls in a fixed order: check combo, help label, record
            ' state and text, CSV style combo, column box, then CSV mark text. An exception at any
            ' step skips every step after it, and the empty Catch hides it.
            If (BlnVal_Set = True) Then

                ' WkLbl holds the help label only long enough to test it for Nothing and wrap it.
                Dim WkLbl As Label
                Dim Int_ComboLoopCnt As Integer = 0
                Dim Int_ComboLoopCnt2 As Integer = 0

                '==========================================================
                'コンボ初期化
                With Cmb_GetDataMarkCheck

                    ' Cleared so that item indexes start at 0 on every load.
                    .Items.Clear()

                    '読込処理時のチェックマーク有無
                    Int_ComboLoopCnt = 0
                    Int_ComboLoopCnt2 = 0
                    ' This follows the same pattern as the goods lists. An unmatched stored
                    ' style leaves index 0, the no-mark choice.
                    While (True)

                        '表示内容,内部ID
                        Dim TargetItem As String = Nothing
                        Dim TargetID As NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_STYLE
                        ' Count 0 adds the no-mark item, count 1 adds the mark item, and count 2
                        ' exits, so the list holds two items.
                        Select Case Int_ComboLoopCnt
                            Case 0
                                TargetItem = "読込データファイルに取込み済みマーク付けません。"
                                TargetID = NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_STYLE.Style_NotCheck
                            Case 1
                                TargetItem = "読込データファイルに取込み済みマーク付けます。"
                                TargetID = NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_STYLE.Style_Check
                            Case Else
                                Exit While
                        End Select

                        ' ItemIndex is declared inside the loop, so each pass records the index
                        ' that Add returned for the item it just added.
                        Dim ItemIndex As Integer = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(TargetItem, TargetID))

                        ' A stored Style_Check matches at count 1, Add has returned 1, and the
                        ' mark choice is selected.
                        If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMarkStyle = TargetID) Then
                            Int_ComboLoopCnt2 = ItemIndex
                        End If

                        '次のアイテムへ
                        Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                    End While

                    ' If this changes the selection, any SelectedIndexChanged handler on the combo
                    ' runs now. That happens before the record and CSV controls below are loaded,
                    ' so such a handler would still see their earlier values.
                    .SelectedIndex = Int_ComboLoopCnt2

                End With

                WkLbl = Nothing

                ' A help label wrapper is created on every True call and appended to
                ' Cls_HelpLabelList. That list must already exist, or the exception skips
                ' every control loaded below.
                WkLbl = Me.Lbl_GetDataMark_FileType
                ' When the label is Nothing, no wrapper is added and loading continues with the
                ' record controls below.
                If (WkLbl Is Nothing = False) Then
                    'ラベル管理クラス取得
                    Dim Cls_Help As New NSDLabel(WkLbl, 1, 2)
                    Cls_Help.AutoSizeWHChange = True
                    Cls_Help.AutoSizeRefresh()
                    Me.Cls_HelpLabelList.Add(Cls_Help)
                End If

                With Me
                    ' A value outside the NumericUpDown range throws here. The record text,
                    ' CSV combo, column and mark text are then left unloaded.
                    .NUD_GetDataMark_Recode01.Value = Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMark_Recode_State
                    ' The record mark text is shown exactly as stored, and the save branch writes
                    ' the box text back unchanged, so a load followed by a save keeps it as it
                    ' was.
                    .Txt_GetDataMark_Recode02.Text = Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Str_DataGetCheckMark_Recode
                End With

                '==========================================================
                'コンボ初期化
                With Cmb_GetDataMark_Csv01

                    ' Cleared so that the fixed-mark choice is index 0 and the slip-number choice
                    ' is index 1 on every load.
                    .Items.Clear()

                    'CSVファイル行のチェックマーク有無
                    Int_ComboLoopCnt = 0
                    Int_ComboLoopCnt2 = 0
                    ' Index 0, the fixed-mark choice, is selected when the stored CSV style
                    ' matches neither item.
                    While (True)

                        '表示内容,内部ID
                        Dim TargetItem As String = Nothing
                        Dim TargetID As NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_CSV_MARKSTYLE

                        Select Case Int_ComboLoopCnt
                            Case 0
                                TargetItem = "指定マーク"
                                TargetID = NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_CSV_MARKSTYLE.Style_SelectMark
                            Case 1
                                TargetItem = "取り込んだ自社伝票番号"
                                TargetID = NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_CSV_MARKSTYLE.Style_JisyaDenpyouNo
                            Case Else
                                Exit While
                        End Select

                        Dim ItemIndex As Integer = .Items.Add(New NSDClass.NSD_CommonItemDataInfo(TargetItem, TargetID))

                        ' A stored Style_JisyaDenpyouNo matches at count 1 and selects the
                        ' slip-number choice.
                        If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMark_CSV_MarkStyle = TargetID) Then
                            Int_ComboLoopCnt2 = ItemIndex
                        End If

                        '次のアイテムへ
                        Int_ComboLoopCnt = Int_ComboLoopCnt + 1
                    End While

                    ' As with the check combo above, setting SelectedIndex here can run
                    ' SelectedIndexChanged handlers before the column box and mark text are
                    ' loaded.
                    .SelectedIndex = Int_ComboLoopCnt2

                End With

                ' When the display style is neither digits nor letters, the column box keeps
                ' its previous text and alignment.
                Select Case Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle

                    ' Digit display shows the one-based column number as plain digits,
                    ' right-aligned.
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number
                        With Me.Txt_GetDataMark_Csv02
                            .TextAlign = HorizontalAlignment.Right
                            ' The column is stored zero-based and shown one-based: stored 0
                            ' displays as "1", and stored 4 as "5".
                            .Text = CStr(Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMark_CSV_ColNo + 1)
                        End With

                    ' Letter display shows the same one-based column as letters, left-aligned.
                    Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet

                        ' The NSDExcel instance is used only for this one conversion. Using
                        ' disposes it when the block ends, including when AlphabetNumber throws.
                        Using NSDGrid As New NSDExcel

                            With Me.Txt_GetDataMark_Csv02
                                .TextAlign = HorizontalAlignment.Left
                                ' AlphabetNumber receives the same one-based number as the
                                ' digit display, so both styles name the same column.
                                .Text = CStr(NSDGrid.AlphabetNumber(Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMark_CSV_ColNo + 1, 1))
                            End With

                        End Using

                End Select

                ' This box is loaded last, so any exception in the steps above leaves it with
                ' whatever text it had before.
                Me.Txt_GetDataMark_Csv03.Text = Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Str_DataGetCheckMark_CSV_SelectMark

            Else
                ' The False path writes six fields in this order: check style, record state,
                ' record text, CSV mark style, CSV column, then CSV mark text. An exception part
                ' way leaves the earlier fields written and the later ones unchanged.
                With Me
                    ' Both combos are read back through their items' Data values, which the
                    ' load branch put there.
                    Using NSDData As New NSDClass.NSD_CommonItemData

                        ' CType converts the value that GetDataValue returns for the check combo
                        ' to the check-mark style enum before it is stored.
                        .Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMarkStyle _
                        = CType(NSDData.GetDataValue(.Cmb_GetDataMarkCheck), NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_STYLE)

                        ' CInt on a Decimal rounds halves to the nearest even integer, so a
                        ' fractional control value would be rounded before storing.
                        .Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMark_Recode_State _
                        = CInt(.NUD_GetDataMark_Recode01.Value)

                        ' The record mark text is stored as typed, including an empty string.
                        .Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Str_DataGetCheckMark_Recode = .Txt_GetDataMark_Recode02.Text

                        ' The CSV style is read after both record fields, so it is written only
                        ' when those two assignments have succeeded.
                        .Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMark_CSV_MarkStyle _
                        = CType(NSDData.GetDataValue(.Cmb_GetDataMark_Csv01), NSD_DenpyoDataInfo.NSD_CONVERT_DATAGET_CHECKMARK_CSV_MARKSTYLE)

                        ' The column text is parsed in the same style it was displayed in,
                        ' giving the one-based number the user sees.
                        Select Case Mdl_Common.ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Int_GetPrint_Csv_ColDispStyle

                            ' With digit display, ConvertInt32 converts the typed text. Typing "5"
                            ' gives 5 here, and the step below turns that into the stored 4.
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Number
                                .Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMark_CSV_ColNo = Mdl_LowLevelFunction.ConvertInt32(.Txt_GetDataMark_Csv02.Text)

                            ' With letter display, ConvertAlphabetToNumber converts the typed
                            ' letters inside its own Using, so the NSDExcel instance is disposed
                            ' right after that one call.
                            Case NSD_DenpyoDataInfo.NSD_D_DDI_ITEM_DATA_CSV_COL_DISP_STYLE.Style_Alfabet

                                Using NSDGrid As New NSDExcel
                                    .Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMark_CSV_ColNo = NSDGrid.ConvertAlphabetToNumber(.Txt_GetDataMark_Csv02.Text)
                                End Using

                        End Select

                        ' This turns the one-based entry back into zero-based: "5" stores 4
                        ' and "1" stores 0. A result of 0 or below is kept as is, so entering
                        ' 0 also stores 0, and a reload then shows "1".
                        If (Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMark_CSV_ColNo > 0) Then
                            Me.Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Int_DataGetCheckMark_CSV_ColNo -= 1
                        End If

                        ' The mark text is stored even when the CSV style uses the imported
                        ' slip number instead of a fixed mark.
                        .Cls_Denpyo_ReadData_Info.Cls_Csv_Info.Str_DataGetCheckMark_CSV_SelectMark = .Txt_GetDataMark_Csv03.Text

                    End Using

                End With

            End If

        Catch ex As Exception
        Finally
        End Try

    End Sub

#End Region

End Class
