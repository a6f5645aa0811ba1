' Sets up the sales-slip form's screen and routes its function keys. A keyboard dispatcher sends a
' fixed set of keys to the same handlers the menu items use. Init_DenpyouComboBox creates one
' kind-control object for each enabled slip kind and stores it as an item of the kind combo box.
' Init_Control then walks those same items to run each kind's control setup, apply the
' display-size style and restore text box fonts. GetDataTypeNo maps a kind back to the same 1–9
' numbering the combo loop uses. Shared fields, such as the drop-down button image and the
' read-file-name wrapper, are created lazily by one routine and released or reused by another, and
' every routine except ProcessCmdKey swallows exceptions silently.
Partial Public Class SFrm_UriageGetMain
    Inherits System.Windows.Forms.Form

    '========================================================================================
    'クラス変数
    '========================================================================================    

    '****************************************************************************
    '機能：キー押時のイベント(サブルーチン)
    '戻値：無し
    '備考：
    '****************************************************************************
    Private Sub SFrm_UriageMain_KeyDown_Sub(ByVal IntVal_Keys As System.Windows.Forms.Keys)

        ' Any exception raised by a handler is swallowed here, so a failing key action ends
        ' silently with no message to the user.
        Try

            ' Each case calls the matching menu handler directly with Nothing for both sender and
            ' event args, so those handlers must work without either. Int_Key_NextData calls
            ' Move_NextNotGetData instead of a menu handler, and a key with no case here falls
            ' through and does nothing.
            Select Case IntVal_Keys

                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_END
                    Call TSMI_End_Click(Nothing, Nothing)

                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_NEWData
                    Call TSMI_New_Click(Nothing, Nothing)

                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_Print
                    Call TSMI_Print_Click(Nothing, Nothing)

                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_Write
                    Call TSMI_Write_Click(Nothing, Nothing)

                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_DataRead
                    Call TSMI_ReadData_Click(Nothing, Nothing)

                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_NextData
                    Call Move_NextNotGetData()

                Case ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_DataReadPrint
                    Call TSMI_ReadDataAndPrint_Click(Nothing, Nothing)

            End Select

        Catch ex As Exception

        End Try

    End Sub

    '****************************************************************************
    '機能：キー押時のイベント
    '戻値：
    '備考：
    '****************************************************************************
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        '表示対象キーの場合
        Select Case keyData
            ' Only the keys in this list are intercepted before the focused control sees them.
            ' Returning True marks them as handled, so WinForms does not pass them on to the
            ' control or to menu shortcut processing. A listed key that has no case in
            ' SFrm_UriageMain_KeyDown_Sub, such as Int_Key_Delete, is still consumed but triggers
            ' nothing.
            Case _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_END, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_Write, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_Delete, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_Print, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_HELPList, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_NEWData, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_LookFolder, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_AfterData, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_BeforeData, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_FirstData, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_LastData, _
                ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemKeyInfo.Int_Key_INSERT

                Call SFrm_UriageMain_KeyDown_Sub(keyData)

                Return True

        End Select

        '戻値設定
        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    '****************************************************************************
    '機能：伝票コンボボックスの表示処理
    '戻値：無し
    '備考：
    '****************************************************************************
    Private Sub Init_DenpyouComboBox()

        ' An exception inside the build loop leaves the combo holding only the kinds added so far,
        ' and Cls_GB_Denpyou is then not resized to match it.
        Try

            With Cmb_DenpyouKind

                'すべての伝票を削除する
                Call .Items.Clear()
                ' The combo shows each item's Name member as its text, so the items are the
                ' kind-control objects themselves. Code in this file later casts them back to
                ' NSD_DenpyouKindCtrlInfo.
                .DisplayMember = "Name"

                ' IntLoopCnt serves both as the slip-kind case number in the Select below and as
                ' the second argument to GetNewTableData. It advances by one on every pass,
                ' whether or not the kind is added.
                Dim IntLoopCnt As Integer = 0
                ' This instance is used only to look up each kind's display name through
                ' GetDenpyouInputPgName.
                Dim ClsInputStyleInfo As New NSD_DenpyoDataInfo

                'コンポボックス選択用のインスタンス作成===================================================
                Dim ClsDenpyouKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
                ' IntInputStyle is reassigned in each enabled case before the name lookup.
                ' IntDenpyouStyle stays STYLE_URIAGE for every kind, so every name is looked up
                ' under the sales style.
                Dim IntInputStyle As NSD_DenpyoDataInfo.NSD_DENPYOU_INPUT_PG_STYLE
                Dim IntDenpyouStyle As NSD_DenpyoDataInfo.NSD_DENPYOU_SIWAKE_STYLE
                IntDenpyouStyle = NSD_DenpyoDataInfo.NSD_DENPYOU_SIWAKE_STYLE.STYLE_URIAGE

                'すべての伝票をコンポボックスに追加する  
                Do
                    'クラスインスタンス
                    ClsDenpyouKindCtrlInfo = New NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo

                    'クラス変数設定
                    With ClsDenpyouKindCtrlInfo
                        ' These default file numbers come from Cls_HeaderFileInfo and
                        ' Cls_MeisaiFileInfo. Every item that survives the filter has them
                        ' overwritten by the Int_SaikenStyle switch further down.
                        .Int_HeaderFileNo = Cls_HeaderFileInfo.FileNo
                        .Int_MeisaiFileNo = Cls_MeisaiFileInfo.FileNo
                        ' Each pass gets fresh header and detail data objects, with IntLoopCnt
                        ' passed as the second argument. The object requested therefore depends on
                        ' the kind's case number, not on the item's index in the combo.
                        .ObjCls_DataClassObject = (ClsPub_Table.GetNewTableData(NSDSystemTable.TableNo.Tbl_UriageDenpyou, IntLoopCnt))
                        .ObjCls_MeisaiDataClassObject = (ClsPub_Table.GetNewTableData(NSDSystemTable.TableNo.Tbl_UriageMeisai, IntLoopCnt))

                        ' BlnAdd starts True and is cleared by case 0 and by any case whose
                        ' Bln_UsedLargeDenpyouKind flag is False. A cleared flag makes the code
                        ' after the Select dispose the object instead of adding it.
                        Dim BlnAdd As Boolean = True


                        'すべての伝票タイプの条件をチェックする======================================
                        Select Case IntLoopCnt

                            '[00:None]===============================================================
                            Case 0 '> NSD_DenpyoDataInfo.NSD_DENPYOU_KIND

                                'なにもしない
                                BlnAdd = False

                            '[01:百貨店その１Type]===================================================
                            Case 1 '> NSD_DenpyoDataInfo.NSD_DENPYOU_KIND

                                '大きい伝票
                                If (Bln_UsedLargeDenpyouKind(1) = False) Then
                                    'なにもしない
                                    BlnAdd = False
                                    ' Exit Select skips the rest of this case and lands on the
                                    ' BlnAdd check after the Select. Cases 1 and 2 both test flag
                                    ' 1, so one flag shows or hides both department-store kinds,
                                    ' while cases 3 to 9 each test flag IntLoopCnt − 1.
                                    Exit Select
                                End If

                                '入力ＰＧ種類
                                IntInputStyle = NSD_DenpyoDataInfo.NSD_DENPYOU_INPUT_PG_STYLE.STYLE_Hyakaten01
                                'フォーム名称
                                .Str_Name = (ClsInputStyleInfo.GetDenpyouInputPgName(IntDenpyouStyle, IntInputStyle))
                                '伝票種類
                                .Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                                'グループボックスセット
                                .Cls_GB = GB_Hyakaten01
                                '再計算スタイル
                                .Int_SaikenStyle = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

                            '[02:百貨店その２Type]===================================================
                            Case 2 '> NSD_DenpyoDataInfo.NSD_DENPYOU_KIND

                                '大きい伝票
                                If (Bln_UsedLargeDenpyouKind(1) = False) Then
                                    'なにもしない
                                    BlnAdd = False
                                    ' Because this case shares flag 1 with case 1, the two
                                    ' department-store kinds are always either both listed or both
                                    ' left out.
                                    Exit Select
                                End If

                                '入力ＰＧ種類
                                IntInputStyle = NSD_DenpyoDataInfo.NSD_DENPYOU_INPUT_PG_STYLE.STYLE_Hyakaten02
                                'フォーム名称
                                .Str_Name = (ClsInputStyleInfo.GetDenpyouInputPgName(IntDenpyouStyle, IntInputStyle))
                                '伝票種類
                                .Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                                'グループボックスセット
                                .Cls_GB = GB_Hyakaten02
                                '再計算スタイル
                                .Int_SaikenStyle = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

                            '[03:家具type]===========================================================
                            Case 3 '> NSD_DenpyoDataInfo.NSD_DENPYOU_KIND

                                '大きい伝票
                                If (Bln_UsedLargeDenpyouKind(2) = False) Then
                                    'なにもしない
                                    BlnAdd = False
                                    ' Example: with Bln_UsedLargeDenpyouKind(2) False, pass 3
                                    ' exits here, the object is disposed, IntLoopCnt becomes 4 and
                                    ' the kind is never shown. With the flag True, the item gets
                                    ' D_Kagu and GB_Kagu and is added to the combo.
                                    Exit Select
                                End If

                                '入力ＰＧ種類
                                IntInputStyle = NSD_DenpyoDataInfo.NSD_DENPYOU_INPUT_PG_STYLE.STYLE_Kagu
                                'フォーム名称
                                .Str_Name = (ClsInputStyleInfo.GetDenpyouInputPgName(IntDenpyouStyle, IntInputStyle))
                                '伝票種類
                                .Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                                'グループボックスセット
                                .Cls_GB = GB_Kagu
                                '再計算スタイル
                                .Int_SaikenStyle = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

                            '[04:貸し服Type]=========================================================
                            Case 4 '> NSD_DenpyoDataInfo.NSD_DENPYOU_KIND

                                '大きい伝票
                                If (Bln_UsedLargeDenpyouKind(3) = False) Then
                                    'なにもしない
                                    BlnAdd = False
                                    Exit Select
                                End If

                                '入力ＰＧ種類
                                IntInputStyle = NSD_DenpyoDataInfo.NSD_DENPYOU_INPUT_PG_STYLE.STYLE_Kashi
                                'フォーム名称
                                .Str_Name = ClsInputStyleInfo.GetDenpyouInputPgName(IntDenpyouStyle, IntInputStyle)
                                '伝票種類
                                .Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                'グループボックスセット
                                .Cls_GB = GB_Kashi
                                '再計算スタイル
                                .Int_SaikenStyle = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

                            '[05:形彩type]===========================================================
                            Case 5 '> NSD_DenpyoDataInfo.NSD_DENPYOU_KIND

                                '大きい伝票
                                If (Bln_UsedLargeDenpyouKind(4) = False) Then
                                    'なにもしない
                                    BlnAdd = False
                                    ' Each enabled case sets the same four things: the name
                                    ' lookup, the kind value, its own group box, and STYLE_Uriage
                                    ' as the recalculation style.
                                    Exit Select
                                End If

                                '入力ＰＧ種類
                                IntInputStyle = NSD_DenpyoDataInfo.NSD_DENPYOU_INPUT_PG_STYLE.STYLE_Gyousai
                                'フォーム名称
                                .Str_Name = ClsInputStyleInfo.GetDenpyouInputPgName(IntDenpyouStyle, IntInputStyle)
                                '伝票種類
                                .Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                                'グループボックスセット
                                .Cls_GB = GB_Gyousai
                                '再計算スタイル
                                .Int_SaikenStyle = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

                            '[06:Type C]============================================================
                            Case 6 '> NSD_DenpyoDataInfo.NSD_DENPYOU_KIND

                                '大きい伝票
                                If (Bln_UsedLargeDenpyouKind(5) = False) Then
                                    'なにもしない
                                    BlnAdd = False
                                    Exit Select
                                End If

                                '入力ＰＧ種類
                                IntInputStyle = NSD_DenpyoDataInfo.NSD_DENPYOU_INPUT_PG_STYLE.STYLE_TypeC
                                'フォーム名称
                                .Str_Name = ClsInputStyleInfo.GetDenpyouInputPgName(IntDenpyouStyle, IntInputStyle)
                                '伝票種類
                                .Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                                'グループボックスセット
                                .Cls_GB = GB_TypeC
                                '再計算スタイル
                                .Int_SaikenStyle = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

                            '[07:Type E]============================================================
                            Case 7 '> NSD_DenpyoDataInfo.NSD_DENPYOU_KIND

                                '大きい伝票
                                If (Bln_UsedLargeDenpyouKind(6) = False) Then
                                    'なにもしない
                                    BlnAdd = False
                                    Exit Select
                                End If

                                '入力ＰＧ種類
                                IntInputStyle = NSD_DenpyoDataInfo.NSD_DENPYOU_INPUT_PG_STYLE.STYLE_TypeE
                                'フォーム名称
                                .Str_Name = (ClsInputStyleInfo.GetDenpyouInputPgName(IntDenpyouStyle, IntInputStyle))
                                '伝票種類
                                .Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                                'グループボックスセット
                                .Cls_GB = GB_TypeE
                                '再計算スタイル
                                .Int_SaikenStyle = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

                            '[08:Sportsタイル]============================================================
                            Case 8 '> NSD_DenpyoDataInfo.NSD_DENPYOU_KIND

                                '大きい伝票
                                If (Bln_UsedLargeDenpyouKind(7) = False) Then
                                    'なにもしない
                                    BlnAdd = False
                                    Exit Select
                                End If

                                '入力ＰＧ種類
                                IntInputStyle = NSD_DenpyoDataInfo.NSD_DENPYOU_INPUT_PG_STYLE.STYLE_Sport
                                'フォーム名称
                                .Str_Name = (ClsInputStyleInfo.GetDenpyouInputPgName(IntDenpyouStyle, IntInputStyle))
                                '伝票種類
                                .Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                                'グループボックスセット
                                .Cls_GB = GB_Sports
                                '再計算スタイル
                                .Int_SaikenStyle = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

                            '[09:Turnaround]============================================================
                            Case 9 '> NSD_DenpyoDataInfo.NSD_DENPYOU_KIND

                                '大きい伝票
                                If (Bln_UsedLargeDenpyouKind(8) = False) Then
                                    'なにもしない
                                    BlnAdd = False
                                    ' Case 9 is the last kind tested; on the next pass IntLoopCnt
                                    ' is 10, and that ends the loop.
                                    Exit Select
                                End If

                                '入力ＰＧ種類
                                IntInputStyle = NSD_DenpyoDataInfo.NSD_DENPYOU_INPUT_PG_STYLE.STYLE_Turnaround
                                'フォーム名称
                                .Str_Name = (ClsInputStyleInfo.GetDenpyouInputPgName(IntDenpyouStyle, IntInputStyle))
                                '伝票種類
                                .Int_Kind = NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                                'グループボックスセット
                                .Cls_GB = GB_Turnaround
                                '再計算スタイル
                                .Int_SaikenStyle = NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage

                            '[10:終了]===============================================================
                            Case 10
                                'ループを抜ける
                                Call ClsDenpyouKindCtrlInfo.Dispose()
                                ' Pass 10 is where the loop ends, because the counter rises by one
                                ' from 0 and reaches 10 first. The object built on that pass is
                                ' disposed and dropped so it never reaches the combo, which leaves
                                ' at most nine kinds in the list.
                                ClsDenpyouKindCtrlInfo = Nothing
                                Exit Do

                            '[11～14]================================================================
                            Case 11
                                'なにもしない

                            Case 12
                                'なにもしない

                            Case 13
                                'なにもしない

                            Case 14
                                'なにもしない

                            Case Else
                                'なにもしない
                                Exit Do

                        End Select
                        '======================================================================================

                        '非表示になっている伝票ならば追加しない
                        If (BlnAdd = False) Then
                            'カウントアップ
                            IntLoopCnt = IntLoopCnt + 1
                            ' Skipped kinds are disposed here, so the only objects kept alive are
                            ' those held in the combo's item list.
                            Call ClsDenpyouKindCtrlInfo.Dispose()
                            ClsDenpyouKindCtrlInfo = Nothing
                            '次へ
                            Continue Do
                        End If

                        '再計算スタイルにより再設定
                        Select Case .Int_SaikenStyle

                            ' Every enabled case above sets STYLE_Uriage, so every added item ends
                            ' up with header and detail file numbers taken from IntPub_TableFileNo
                            ' slots 37 and 38. The Nyukin, Siire and Siharai branches map those
                            ' styles to their own slot pairs, and a style matching none of them
                            ' keeps the defaults set at the top of the loop.
                            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Uriage
                                .Int_HeaderFileNo = ClsPub_Table.IntPub_TableFileNo(37)
                                .Int_MeisaiFileNo = ClsPub_Table.IntPub_TableFileNo(38)

                            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Nyukin
                                .Int_HeaderFileNo = ClsPub_Table.IntPub_TableFileNo(32)
                                .Int_MeisaiFileNo = ClsPub_Table.IntPub_TableFileNo(33)

                            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siire
                                .Int_HeaderFileNo = ClsPub_Table.IntPub_TableFileNo(39)
                                .Int_MeisaiFileNo = ClsPub_Table.IntPub_TableFileNo(40)

                            Case NSDSystemTableWrite.NSD_DENPYOU_SAIKEN_STYLE.STYLE_Siharai
                                .Int_HeaderFileNo = ClsPub_Table.IntPub_TableFileNo(41)
                                .Int_MeisaiFileNo = ClsPub_Table.IntPub_TableFileNo(42)
                        End Select

                    End With

                    '伝票をコンポボックスに追加 '======================================================
                    Call .Items.Add(ClsDenpyouKindCtrlInfo)

                    'カウントアップ
                    IntLoopCnt = IntLoopCnt + 1
                Loop
                '======================================================================================================

                '大きい伝票の場合
                If (.Items.Count >= 1) Then

                    With Cmb_DenpyouKind

                        ' Cls_GB_Denpyou is resized to the combo's item count, so array index i
                        ' holds the group box of combo item i. For example, with only flags 1 and
                        ' 3 on, the items are Hyakaten01, Hyakaten02 and Kashi, and the array gets
                        ' GB_Hyakaten01, GB_Hyakaten02 and GB_Kashi in that order.
                        ReDim Cls_GB_Denpyou(.Items.Count - 1)

                        For IntLoopCnt = 0 To (.Items.Count - 1)

                            '伝票情報
                            Dim ClsDKindCtrlInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo
                            ' Every item was added by the loop above as an NSD_DenpyouKindCtrlInfo
                            ' after the list was cleared, so this cast matches each item.
                            ClsDKindCtrlInfo = CType(.Items.Item(IntLoopCnt), NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)

                            'グループボックスのセット
                            Cls_GB_Denpyou(IntLoopCnt) = ClsDKindCtrlInfo.Cls_GB

                            'グループボックス座標
                            With Cls_GB_Denpyou(IntLoopCnt)
                                ' Every kind's group box is moved to the same point,
                                ' NSD_PG_Denpyou_Location, so they all occupy one shared area of
                                ' the form.
                                .Top = NSD_PG_Denpyou_Location.Y
                                .Left = NSD_PG_Denpyou_Location.X
                                ' Clearing the caption removes the group box title text for every
                                ' kind.
                                .Text = Nothing

                            End With
                        Next

                    End With

                End If
                '======================================================================================================

            End With

        Catch ex As Exception
        End Try

    End Sub

    '****************************************************************************
    '機能：伝票種類番号より、テーブルのデータ種類番号を取得する
    '戻値：データ種類番号
    '備考：
    '****************************************************************************
    Private Function GetDataTypeNo( _
                            ByVal ClsVal_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo _
                                    ) As Integer

        ' Zero is returned for D_NyukinDenpyou, for any kind not listed below, and after an
        ' exception, so a caller cannot tell these three cases apart.
        Dim IntRtn As Integer = 0

        Try

            ' If ClsVal_DKind is Nothing, reading Int_Kind throws; the exception is swallowed and
            ' 0 is returned.
            Select Case ClsVal_DKind.Int_Kind

                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_NyukinDenpyou
                    IntRtn = 0
                    ' Exit Try jumps past the Catch straight to the Return, so each case ends the
                    ' lookup at its first match.
                    Exit Try

                '百貨店伝票（Type1）（Type2）（Type3）
                Case _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_5Line, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Itaku_5Line, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Itaku_6Line, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_5Line_GaiMoji_Nothing, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Itaku_5Line_GaiMoji_Nothing, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_5Line_GaiMoji, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Kaitori_6Line, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_6Line, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Tegaki6Line

                    ' Every department-store variant except the Type2 pair maps to 1, the same
                    ' number the combo loop uses for D_Hyakaten_01. The base kinds generally
                    ' return their case number from that loop; for example, D_Kagu is case 3 in
                    ' Init_DenpyouComboBox and returns 3 here.
                    IntRtn = 1
                    Exit Try

                '百貨店伝票（Type2）
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02, NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_Type2
                    IntRtn = 2
                    Exit Try

                '家具伝票
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                    IntRtn = 3
                    Exit Try

                '貸し服
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                    IntRtn = 4
                    Exit Try

                '形彩
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                    IntRtn = 5
                    Exit Try

                'タイプＣ
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                    IntRtn = 6
                    Exit Try

                'タイプＥ
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                    IntRtn = 7
                    Exit Try

                'Sportsタイル
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports1, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports2
                    ' The base Sports kind and its two numbered variants all return 8.
                    IntRtn = 8
                    Exit Try

                'Turnaround
                Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_1, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_2, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_Type, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_Type_1, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_Tegaki, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_Tegaki_1, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_3, _
                    NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround_4

                    ' All Turnaround variants collapse to 9, so the returned number identifies the
                    ' family, not the exact layout.
                    IntRtn = 9
                    Exit Try


            End Select

        Catch ex As Exception
        End Try

        Return (IntRtn)

    End Function

    '****************************************************************************
    '機能：画面のコントロール初期処理
    '戻値：無し
    '備考：
    '****************************************************************************
    Private Sub Init_Control()
        ' The steps run in a fixed order: standard controls and combos first, then per-kind setup,
        ' then the display-size style, then font restoration, and finally release of the drop-down
        ' image. An exception at any step silently skips all the later ones.
        Try

            '初期処理
            Call Init_StdControl()
            'コントロール使用可
            Call SetControl(True)

            '======================================================================================================
            'リスト系
            Call InitCtrol_SetForeColorBlack(Lbl_Pattern)
            Call InitControl_ComboBox(Cmb_PrintPattern, GB_Denpyou, Nothing)
            Call InitControl_ComboBox(Cmb_DenpyouKind, GB_Denpyou, Nothing)
            '======================================================================================================

            '======================================================================================================
            '読不可ファイル名テキスト
            Call Init_ReadFileNameControl()
            '======================================================================================================

            '======================================================================================================
            '伝票コントロール値初期処理
            With Cmb_DenpyouKind

                ' This loop runs over whatever items Cmb_DenpyouKind already holds, so kinds left
                ' out by Init_DenpyouComboBox get no control setup. With an empty combo, both
                ' loops in this method do nothing.
                Dim IntLoopCnt As Integer
                Dim ClsDKindInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo

                For IntLoopCnt = 0 To (.Items.Count - 1)

                    ClsDKindInfo = Nothing
                    ClsDKindInfo = CType( _
                                            .Items.Item(IntLoopCnt), _
                                            NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo _
                                        )

                    With ClsDKindInfo

                        ' Only the nine base kinds created by the combo loop are matched here; an
                        ' item carrying any other kind value gets no setup.
                        Select Case .Int_Kind

                            '百貨店その１Type============================================================
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_01
                                Call InitControl_Hyakaten01(ClsDKindInfo)

                            '百貨店その２Type============================================================
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Hyakaten_02
                                Call InitControl_Hyakaten02(ClsDKindInfo)

                            '家具Type====================================================================
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kagu
                                Call InitControl_Kagu(ClsDKindInfo)

                            '貸し服type==================================================================
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Kashi
                                Call InitControl_Kashi(ClsDKindInfo)

                            '形彩type==================================================================
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Gyousai
                                Call InitControl_Gyousai(ClsDKindInfo)

                            'Type C=====================================================================
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_C
                                Call InitControl_TypeC(ClsDKindInfo)

                            'Type E=====================================================================
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Type_E
                                Call InitControl_TypeE(ClsDKindInfo)

                            'Sports======================================================================
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Sports
                                Call InitControl_Sports(ClsDKindInfo)

                            'Turnaround======================================================================
                            Case NSD_DenpyoDataInfo.NSD_DENPYOU_KIND.D_Turnaround
                                Call InitControl_Turnaround(ClsDKindInfo)


                        End Select

                    End With
                Next

                ' The kind selector is enabled only when there is a real choice. With zero or one
                ' kind, for example only flag 2 on giving just D_Kagu, the combo is disabled.
                Select Case .Items.Count
                    Case 0, 1
                        .Enabled = False
                    Case Else
                        .Enabled = True
                End Select

            End With


            '画面スタイル
            Using ClsControlStateInfo As New NSDClass.NSD_ControlStateInfo
                ' This runs after the per-kind setup, so the controls prepared above are in place
                ' when the state is captured and the client display-size style is applied.
                With ClsControlStateInfo
                    Call .GetInitState(Me)
                    Call .SetStateStyle(ClsPub_PgInfo.Cls_SystemInfo.Cls_SystemCliantInfo.Cls_DispSize.Int_DispSize)
                End With
            End Using

            With Cmb_DenpyouKind
                Dim IntLoopCnt2 As Integer
                Dim ClsDKindInfo As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo

                ' Font restoration runs after the style step, so resetting each kind's text box
                ' fonts is the last font change made during initialization.
                For IntLoopCnt2 = 0 To (.Items.Count - 1)

                    ClsDKindInfo = Nothing
                    ClsDKindInfo = CType( _
                                            .Items.Item(IntLoopCnt2), _
                                            NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo _
                                        )
                    '書かテーブル用にテキストボックスの
                    'フォントを元に戻す
                    Call RestTextStdFont(ClsDKindInfo)
                Next
            End With

            ' The drop-down button image created in Init_StdControl is released only here, after
            ' every setup step above has run with it available.
            Call Init_End_StdControl()

        Catch ex As Exception
        End Try

    End Sub

    '****************************************************************************
    'テキストボックスのフォントを元に戻す
    '****************************************************************************
    Private Sub RestTextStdFont(ByRef ClsRef_DKind As NSD_DenpyoDataInfo.NSD_DenpyouKindCtrlInfo)
        ' If Cls_TextBox is Nothing, reading Length throws and the exception is swallowed, so no
        ' font is reset. Nothing entries inside the array are skipped one by one.
        Try
            With ClsRef_DKind
                Dim IntLoop As Integer
                For IntLoop = 0 To .Cls_TextBox.Length - 1
                    If Not .Cls_TextBox(IntLoop) Is Nothing Then
                        Call .Cls_TextBox(IntLoop).ResetStdFont()
                    End If
                Next
            End With
        Catch ex As Exception
        End Try
    End Sub


    '****************************************************************************
    '機能：画面のコントロール初期処理(標準コントロール)
    '戻値：無し
    '備考：
    '****************************************************************************
    Private Sub Init_StdControl()

        ' An exception here skips the remaining steps, such as the menu Tag assignments, without
        ' any message.
        Try

            'ステータスバーの初期処理
            ToolStripStatusLabel1.Text = Nothing
            ToolStripStatusLabel2.Text = Nothing
            Me.Lbl_SaikenMsg.Text = Nothing

            'プリンタレイアウト用の文字列をコンポボックスに追加
            Using objPrinterInfo As New NSDClass.NSD_PrinterInfo.NSD_PrinterLayoutStdInfo

                With Cmb_PrintPattern

                    ' Clearing first keeps repeated calls from appending a second set of pattern
                    ' names.
                    .Items.Clear()

                    'プリンタのボタンをふやす場合はここを変更する
                    For IntLoopCnt As Integer = 0 To 10
                        ' Eleven pattern names, for indices 0 to 10, are added, so combo index i
                        ' matches pattern number i.
                        Call .Items.Add(objPrinterInfo.GetStdPattenName(IntLoopCnt))
                    Next

                    ' Selecting index 0 means a pattern is always chosen once the list has been
                    ' filled.
                    .SelectedIndex = 0

                End With

            End Using

            'コンポボックスボタンイメージ
            If (Cls_DropDownComboButtonImage Is Nothing) Then
                ' The image is created only when the field is Nothing. Init_End_StdControl
                ' disposes it and sets it back to Nothing, so each Init_StdControl and
                ' Init_End_StdControl pair makes and releases a fresh image.
                With New NSDClass.NSD_ControlInfo
                    Cls_DropDownComboButtonImage = .GetDropDownComboButtonImage
                End With
            End If

            'ヘルプ行列
            If (Cls_HelpLabelList Is Nothing) Then
                ' The help list is created once and then kept across calls; it is not cleared
                ' here.
                Cls_HelpLabelList = New System.Collections.ArrayList
            End If

            'テキストボックスの大きさ
            Me.TSMI_InputTxtSize_01.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_NORMAL
            ' Each text-size menu item stores in Tag the size it stands for, from SIZE_NORMAL on
            ' the first item through SIZE_05 on the sixth.
            Me.TSMI_InputTxtSize_02.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_01
            Me.TSMI_InputTxtSize_03.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_02
            Me.TSMI_InputTxtSize_04.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_03
            Me.TSMI_InputTxtSize_05.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_04
            Me.TSMI_InputTxtSize_06.Tag = NSDTextBox.NSD_TEXT_INPUT_TEXT_SIZE.SIZE_05

            '画面スタイル
            Me.TSMI_Size_Normal.Tag = NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE.STATE_NORMAL
            ' The screen-style menu items likewise carry their STATE_* value in Tag, in normal,
            ' middle, large order.
            Me.TSMI_Size_Middle.Tag = NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE.STATE_MIDDLE
            Me.TSMI_Size_Large.Tag = NSDClass.NSD_ControlStateInfo.NSD_CONTROL_STATE_STYLE.STATE_LARGE

        Catch ex As Exception
            'エラーは表示しない
        End Try

    End Sub

    '****************************************************************************
    '機能：画面のコントロール終了処理(標準コントロール)
    '戻値：無し
    '備考：
    '****************************************************************************
    Private Sub Init_End_StdControl()

        Try

            ' The Nothing check makes a second call do nothing. Resetting the field lets the next
            ' Init_StdControl build a new image.
            If Not (Cls_DropDownComboButtonImage Is Nothing) Then
                Call Cls_DropDownComboButtonImage.Dispose()
                Cls_DropDownComboButtonImage = Nothing
            End If

        Catch ex As Exception
            'エラーは表示しない
        End Try

    End Sub

    '****************************************************************************
    '機能：読み込みファイル名フィールドの初期処理
    '戻値：無し
    '備考：
    '****************************************************************************
    Private Sub Init_ReadFileNameControl()

        ' Errors are swallowed, which can leave the wrapper only partly bound if a step fails.
        Try

            '読込ファイル名
            Call InitCtrol_SetForeColorBlack(GB_FileName)

            'テキストボックスラベルのコントロール
            If (Cls_ClsTextBox_ReadFileName Is Nothing) Then
                ' The wrapper is created once and reused, so later calls rebind the same
                ' Txt_ReadFileName and Lbl_ReadFileName to it.
                Cls_ClsTextBox_ReadFileName = New NSDTextBox
            End If

            With Cls_ClsTextBox_ReadFileName
                .SetTextBox = Txt_ReadFileName
                .SetLabel = Lbl_ReadFileName
                .AddLabelCtrl(GB_FileName, False)
            End With

            Call InitControl_TextBox_SetStdInfo(Cls_ClsTextBox_ReadFileName)
            ' LabelColorChange is switched on last, after the standard text box settings have been
            ' applied.
            Cls_ClsTextBox_ReadFileName.LabelColorChange = True

        Catch ex As Exception
            '処理なし
        End Try

    End Sub

End Class
